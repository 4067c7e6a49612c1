' Builds the result table of storage combinations: each entry of m_KombinationMitAkkuList becomes
' one list view row whose text columns are collected as strings, after which a utilisation label
' and three detail buttons are embedded into reserved empty cells. Buttons carry a tag made of a
' prefix and the 1-based row number. The click handler here removes the prefix and subtracts one
' to find the combination again, so rows must be numbered in the order getKombinationen returns
' them. The consumption pie dialog lives in a single field and is reused while it is open.
Imports Galnelio
Imports System.Windows.Forms
Imports Galnelio.Auslegung
Imports Galnelio.Artikel
Imports System.Collections.Generic
Imports System.Drawing
Imports Galnelio.Translation
Imports Galnelio.Navigation
Imports Galnelio.Verschattung
Imports Galnelio.Forms
Imports Galnelio.Einheiten
Imports Galnelio.Projekt
Imports Galnelio.Controls

Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherAlternativen
    Inherits UserPVSpeicherErgebnis
    Implements IControlUserMainFrame

#Region " Attributes "

#End Region

    ' Summary: Methode um Details der Simulationsergebnisse anzusehen
    Private Sub ButtonDetailsVerbrauch_Clicked(ByVal sender As Object, ByVal e As System.EventArgs)

        ' A tag of "Verbrauch_3" becomes "3", then index 2, which is the third combination and the
        ' row labelled 3.
        If Not m_KombinationMitAkkuList Is Nothing Then
            If m_KombinationMitAkkuList.getKombinationen(CInt(sender.Tag.Replace("Verbrauch_", String.Empty)) - 1) Is Nothing Then
                Exit Sub
            End If

            ' Only one pie dialog exists at a time. If it is closed (disposed), it is recreated
            ' and drawn for the clicked row. If it is still open, it is only brought to the front,
            ' and its chart is not redrawn for another row.
            If m_frmDialogVerbrauchAkkuPie Is Nothing OrElse m_frmDialogVerbrauchAkkuPie.IsDisposed Then
                m_frmDialogVerbrauchAkkuPie = New Frm.Diagram.FrmErtragsDiagram(Me.FindForm(), ltc.gtls(InteractionID.ENERGIEANTEIL_DACH_PROZENT))
                ' The size is set before drawing because the chart is rendered from pbDiagram's
                ' width and height.
                m_frmDialogVerbrauchAkkuPie.Height = 400
                m_frmDialogVerbrauchAkkuPie.Width = 600

                ' --> Piediagramm zeichnen
                m_frmDialogVerbrauchAkkuPie.pbDiagram.BackgroundImage = ModPVscout.GetDiagrammEigenverbrauch(m_frmDialogVerbrauchAkkuPie.pbDiagram.Width - 20, m_frmDialogVerbrauchAkkuPie.pbDiagram.Height, m_KombinationMitAkkuList.getKombinationen(CInt(sender.Tag.Replace("Verbrauch_", String.Empty)) - 1), False)
                ' The chart is drawn 20 pixels narrower than the picture box, so centring leaves
                ' an even margin on both sides.
                m_frmDialogVerbrauchAkkuPie.pbDiagram.BackgroundImageLayout = ImageLayout.Center
                m_frmDialogVerbrauchAkkuPie.Show()
            Else
                m_frmDialogVerbrauchAkkuPie.Activate()
            End If
        End If
    End Sub

#Region "Methoden"
    ''' <summary>
    ''' Rebuilds liv_Results_WithBat from m_KombinationMitAkkuList and then reselects row m_index.
    ''' If the list is Nothing, the table stays empty.
    ''' </summary>
    Protected Sub erstelleLvListe()

        ' Define the list items
        Dim lfdNr As Integer
        Dim vListe As List(Of String)
        Dim index_kombi As Integer
        Dim lControl As Galnelio.Controls.Label
        Dim lvItem As ListViewItem
        Dim auslastung As Double
        Dim anzahl As Integer
        Dim modulListe As String
        Dim storage As Galnelio.Artikel.PvSpeicher

        ' Clearing first keeps a rebuild from appending a second copy of every row.
        Me.liv_Results_WithBat.Items.Clear()

        ' Kombination mit Akku
        If (Not Me.m_KombinationMitAkkuList Is Nothing) Then

            lfdNr = 1
            For index_kombi = 0 To Me.m_KombinationMitAkkuList.getKombinationen().Count - 1

                lvItem = New ListViewItem(CStr(lfdNr))
                vListe = New List(Of String)

                ' Subitem 0 is the row number from the constructor, so the first string added
                ' below becomes subitem 1. The order of the Add calls is the column order.
                With lvItem.SubItems
                    vListe.Add(Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getSpeichersystem().getHersteller())
                    vListe.Add(Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getSpeichersystem().getTyp())
                    ' The rated power is divided by 1000, for example 5000 becomes "5.00".
                    vListe.Add((Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getSpeichersystem().getNennleistung() / 1000).ToString("0.00"))
                    ' The quotas are fractions and are shown as whole percent, for example 0.634
                    ' becomes "63".
                    vListe.Add((Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getEigenverbrauchsquote() * 100).ToString("0"))
                    vListe.Add((Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getAutarkiequote() * 100).ToString("0"))

                    ' If the system reports no count, the module count of its storage article is
                    ' used instead, provided that article has more than zero modules.
                    anzahl = Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getSpeichersystem().getAnzahl()
                    If anzahl <= 0 Then
                        storage = CType(Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getSpeichersystem().getAkku().getArtikel(), Galnelio.Artikel.PvSpeicher)
                        If Not storage Is Nothing AndAlso storage.getAnzahlModule() > 0 Then
                            anzahl = storage.getAnzahlModule()
                        End If
                    End If

                    ' A count of 0 or 1 is shown as "-". Only real multiples are shown as numbers.
                    If anzahl <= 1 Then
                        vListe.Add("-")
                    Else
                        vListe.Add(CStr(anzahl))
                    End If
                    ' This is subitem 7, left empty because the utilisation label is embedded
                    ' there later.
                    vListe.Add(String.Empty)

                    ' Module der Verschaltungen
                    modulListe = String.Empty
                    ' The modules are joined as "Manufacturer Type" entries separated by ", ". The
                    ' separator is added only once modulListe already holds text.
                    For Each versch As Galnelio.Auslegung.Verschaltung In Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getVerschaltungen(False)
                        If modulListe <> String.Empty Then
                            modulListe &= ", "
                        End If
                        modulListe = modulListe & versch.getModul().getHersteller() & " " & versch.getModul().Typ
                    Next
                    vListe.Add(modulListe)

                    vListe.Add(ErtragsberechnungHaufigkeiten.getPerfomanceRation_Kombinaion_Prozent(Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi), ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor()).ToString("0.00"))
                    ' An opened project has no chosen storage until the filter page is saved; the row's
                    ' own storage (read back with the combination) then tells the charging side.
                    Dim speicherDerZeile As Galnelio.Artikel.PvSpeicher = If(ModPVscout.g_projekt.getSpeicher(), Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getSpeicher())
                    ' The third argument is True only when a storage was found and it charges on
                    ' the DC side. If both sources are Nothing, False is passed.
                    vListe.Add(Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getEnergieAnteilVerbrauch(True, True, speicherDerZeile IsNot Nothing AndAlso speicherDerZeile.isCharge_to_DCSide()).ToString("0.00"))
                    ' The storage size is divided by 1000, for example 10240 becomes "10.24".
                    vListe.Add((Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getAnlagen_GroessenAkkukWh(True) / 1000).ToString("0.00"))

                    ' This optional column shifts every later column by one, which is why the
                    ' buttons are placed by counting from the end rather than at fixed positions.
                    If ModPVscout.g_SettingsApplication.zeigeSpezifischenErtrag Then
                        vListe.Add(ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi), ModPVscout.getEinstrahlungsHaeufigkeitenarray(), ModPVscout.getTemperatrurarray(), ModPVscout.getAbriegelungsfaktor()).ToString("0"))
                    End If

                    vListe.Add(Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getSpeicherVerlusteGesamt(False).ToString("0"))
                    vListe.Add(CStr(Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getNr_Kombination()))

                    ' Platzhalter für die Detailbuttons
                    vListe.Add(String.Empty)
                    vListe.Add(String.Empty)
                    vListe.Add(String.Empty)
                    ' All collected strings are appended in one call, including the three empty
                    ' trailing cells.
                    .AddRange(vListe.ToArray())
                End With

                ' Control needed to show the data
                lControl = New Galnelio.Controls.Label
                ' The label copies the list view's font and colours so that the embedded control
                ' blends into the row.
                lControl.Font = Me.liv_Results_WithBat.Font
                lControl.BackColor = Me.liv_Results_WithBat.BackColor
                lControl.ForeColor = Me.liv_Results_WithBat.ForeColor

                auslastung = Me.m_KombinationMitAkkuList.getKombinationen()(index_kombi).getAuslastung()
                lControl.Text = auslastung.ToString("0.00")
                ' Utilisation outside 0.4 to 0.8 turns red when colour marking is on. For example,
                ' 0.35 and 0.81 are marked, while 0.4 and 0.8 are not.
                If (auslastung < 0.4 OrElse auslastung > 0.8) AndAlso ModPVscout.isFarbmarkierungAktiv() Then
                    lControl.ForeColor = Color.Red
                End If
                lControl.Margin = New Padding(3)
                lControl.AutoSize = True
                lControl.TextAlign = ContentAlignment.MiddleRight

                ' Container Controls hinzufuegen
                Me.liv_Results_WithBat.AddEmbeddedControl(lControl, lvItem, lvItem.SubItems(7), 7, lfdNr, DockStyle.Right)
                ' The last three cells receive, in order, the buttons for without storage, with
                ' storage and consumption. Each is numbered with lfdNr, so the handlers can map it
                ' back to the combination.
                Me.liv_Results_WithBat.AddEmbeddedControl(Me.getDetailButtonOhneAkku(lfdNr), lvItem, lvItem.SubItems(lvItem.SubItems.Count - 3), lvItem.SubItems.Count - 3, lfdNr, DockStyle.Fill)
                Me.liv_Results_WithBat.AddEmbeddedControl(Me.getDetailButtonMitAkku(lfdNr), lvItem, lvItem.SubItems(lvItem.SubItems.Count - 2), lvItem.SubItems.Count - 2, lfdNr, DockStyle.Fill)
                Me.liv_Results_WithBat.AddEmbeddedControl(Me.getDetailButtonVerbrauch(lfdNr), lvItem, lvItem.SubItems(lvItem.SubItems.Count - 1), lvItem.SubItems.Count - 1, lfdNr, DockStyle.Fill)

                ' The number is increased only after the controls are embedded, so the row text,
                ' the button tags and the embedded controls all share the same number.
                lfdNr += 1
                Me.liv_Results_WithBat.Items.Add(lvItem)

            Next
        End If

        If Me.liv_Results_WithBat.Items.Count > 0 Then
            ' The earlier selection is restored only if it still exists. For example, m_index 5
            ' with three rows selects nothing.
            If m_index >= 0 AndAlso Me.liv_Results_WithBat.Items.Count > m_index Then
                Me.liv_Results_WithBat.Items(m_index).Selected = True
            End If
        End If

    End Sub

    ''' <summary> 
    ''' Erstellen eines Detailbuttons für die Tabelle, so dass Details zu den einzelnen Simulationsergebnissen angezeigt werden. 
    ''' </summary> 
    Private Function getDetailButtonMitAkku(ByVal p_Index As Integer) As Control

        Dim btn As ButtonLanguage

        btn = New ButtonLanguage()
        ' The tag has the form "MitAkku_4", with the 1-based row number. Name holds the bare
        ' number.
        btn.Tag = "MitAkku_" & CStr(p_Index)
        btn.ImageResourceName = "ShowCombination16"
        btn.Name = CStr(p_Index)
        btn.Size = New Size(27, 22)
        ' Every call creates a new button with its own handler, so each rebuild of the table
        ' creates new buttons.
        AddHandler btn.Click, AddressOf Me.ButtonDetailsMitAkku_Clicked
        Return btn
    End Function

    ''' <summary> 
    ''' Erstellen eines Detailbuttons für die Tabelle, so dass Details zu den einzelnen Simulationsergebnissen angezeigt werden. 
    ''' </summary> 
    Private Function getDetailButtonOhneAkku(ByVal p_Index As Integer) As Control

        Dim btn As ButtonLanguage

        btn = New ButtonLanguage()
        ' This mirrors the storage button except for the "OhneAkku_" prefix and its handler, which
        ' let the two buttons in the same row be told apart.
        btn.Tag = "OhneAkku_" & CStr(p_Index)
        btn.ImageResourceName = "ShowCombination16"
        btn.Name = CStr(p_Index)
        btn.Size = New Size(27, 22)
        AddHandler btn.Click, AddressOf Me.ButtonDetailsOhneAkku_Clicked

        Return btn
    End Function

#End Region

End Class
End Namespace
