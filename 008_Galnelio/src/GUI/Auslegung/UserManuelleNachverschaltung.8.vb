' Handles the manual rewiring screen. It shows key figures for two combinations:
' m_AngepassteKombination, the one being edited, and m_GewaehlteKombination, the one from the
' project. It also builds the inverter manufacturer and type lists used by the combo boxes
' embedded in LV. Helper methods read strings, modules and roof from the controls embedded in each
' LVMpp row, keyed by a name prefix plus the row index. checkKombinationGueltig and
' checkAnzahlModule validate the edited combination; checkAnzahlModule also redraws the roof and
' refreshes the displayed values before deciding.
Option Explicit On
Option Strict On

Imports Galnelio
Imports Galnelio.Interface
Imports Galnelio.WetterdatenSynthese
Imports Galnelio.Navigation
Imports Galnelio.Berechnung
Imports Galnelio.Controls
Imports Galnelio.Controls.Functions
Imports Galnelio.Controls.Chart
Imports Galnelio.Helper
Imports Galnelio.Interface.Dachzeichnung
Imports Galnelio.PraesentationsManager.Fenster.Subsysteme

Imports Galnelio.Auslegung
Imports Galnelio.Artikel

Namespace GUI.Auslegung
Partial Public Class UserManuelleNachverschaltung
    Inherits Galnelio.UserControl
    Implements IControlUserMainFrame, IReloadable

#Region "Kombinationswerte"
    ''' <summary>
    ''' Fills the fields for the edited combination. The power is cast to Long, which rounds, then
    ''' integer-divided by 1000, so 12345.6 becomes 12346 and then 12. Any exception is swallowed,
    ''' so fields set before the failure keep their new text and the rest keep their old text.
    ''' </summary>
    Private Sub ZeigeAngepassteKombinationsWerteAn()

        Try
            ' Without an edited combination, every field keeps whatever it showed before.
            If m_AngepassteKombination Is Nothing Then
                Exit Sub
            End If

            Me.Gesamtleistung.Text = (CType(m_AngepassteKombination.getLeistung(True), Long) \ 1000).ToString("N0", getCurrentCulture)
            Me.SpezErtrag_kWh_kWp.Text = ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(m_AngepassteKombination, getEinstrahlungsHaeufigkeitenarray, getTemperatrurarray, getAbriegelungsfaktor).ToString("F2", getCurrentCulture)
            Me.ComboProjektleistung_kWh_pro_kW.Text = m_AngepassteKombination.getJahresertrag_kWh(True, True, 1).ToString("N0", getCurrentCulture)
            Me.PR_.Text = ErtragsberechnungHaufigkeiten.getPerfomanceRation_Kombinaion_Prozent(m_AngepassteKombination, getEinstrahlungsHaeufigkeitenarray, getTemperatrurarray, getAbriegelungsfaktor).ToString("F2", getCurrentCulture)

            ' With more than one roof the module count is shown as a per-roof distribution string;
            ' with one roof or none it is a plain total.
            If getDachInfoListe.Count > 1 Then
                Me.Anzahl.Text = m_AngepassteKombination.getModulAnzahlVerteilung(getDachInfoListe, "")
            Else
                Me.Anzahl.Text = CStr(m_AngepassteKombination.getModulAnzahl(True))
            End If

            ' Shows AnzahlVerschalteterWechselrichter with two decimals, for example 3 becomes
            ' "3.00" in the current culture. A count of zero or below shows "0".
            If m_AngepassteKombination IsNot Nothing AndAlso m_AngepassteKombination.AnzahlVerschalteterWechselrichter > 0 Then
                Me.prozWRAusUberlast.Text = m_AngepassteKombination.AnzahlVerschalteterWechselrichter.ToString("F2", getCurrentCulture)
            Else
                Me.prozWRAusUberlast.Text = CStr(0)
            End If

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors the method above for the project combination, but without a Nothing check. If
    ''' m_GewaehlteKombination is Nothing, the first line throws and the exception is swallowed,
    ''' leaving every project field unchanged. The module count always uses the distribution string,
    ''' whatever the number of roofs.
    ''' </summary>
    Private Sub ZeigeProjektKombinationsWerteAn()

        Try
            Me.Gesamtleistung_Projekt.Text = (CType(m_GewaehlteKombination.getLeistung(True), Long) \ 1000).ToString("N0", getCurrentCulture)
            Me.SpezErtrag_kWh_kWp_Projekt.Text = ErtragsberechnungHaufigkeiten.getSpezifischenErtrag_Kombinaion_kWh_Pro_kW(m_GewaehlteKombination, getEinstrahlungsHaeufigkeitenarray, getTemperatrurarray, getAbriegelungsfaktor).ToString("F2", getCurrentCulture)
            Me.ComboProjektleistung_kWh_pro_kW_Projekt.Text = m_GewaehlteKombination.getJahresertrag_kWh(True, True, 1).ToString("N0", getCurrentCulture)
            Me.PR_Projekt.Text = ErtragsberechnungHaufigkeiten.getPerfomanceRation_Kombinaion_Prozent(m_GewaehlteKombination, getEinstrahlungsHaeufigkeitenarray, getTemperatrurarray, getAbriegelungsfaktor).ToString("F2", getCurrentCulture)
            Me.Anzahl_Projekt.Text = m_GewaehlteKombination.getModulAnzahlVerteilung(getDachInfoListe, "")

            ' Reads the annual yield back from the text just formatted with N0. When it is zero or
            ' below, the inverter field shows "0" instead of the count.
            If CDbl(Me.ComboProjektleistung_kWh_pro_kW_Projekt.Text) <= 0 Then
                Me.prozWRAusUberlast_Projekt.Text = CStr(0)
            Else
                Me.prozWRAusUberlast_Projekt.Text = m_GewaehlteKombination.AnzahlVerschalteterWechselrichter.ToString("F2", getCurrentCulture)
            End If

        Catch ex As Exception
        End Try

    End Sub

#End Region


#Region "Public und private Methoden"

    ''' <summary>
    ''' Swaps the type combo in column 4 of an LV row for a freshly built one. The row is found
    ''' through setIndexVonName, and nothing changes when that returns False. The embedded control
    ''' key is name_ID followed by the row index, for example name_ID &amp; "2" for row 2. If the
    ''' old control cannot be found or removed, the exception skips the re-add.
    ''' </summary>
    Private Sub FuelleWechselrichterTypCombo(ByVal p_Name As String, ByVal p_Hersteller As String, ByVal pOriginalVerschaltung As Boolean)

        Dim newWR As Integer
        Dim item As Object

        newWR = 0
        If setIndexVonName(p_Name, newWR) Then
            item = name_ID & newWR

            Try
                ' Beim Neubefüllen der Liste wird immer die WR-Karte neu erstellt. Damit der Focus aufgehoben wird
                ' und nicht bei Eingabe im nun leeren WR-Namen (z. B. bei fälschlicher Eingabe eines Buchstabens)
                ' eine Exception ausgelöst wird, wird das zuvor eingefügte Control sofort wieder gelöscht und durch eine
                ' neu erstellte WR-Karte ausgetauscht
                Me.LV.RemoveEmbeddedControl(Me.LV.GetEmbeddedControl(CStr(item)).Control)

                Me.LV.AddEmbeddedControl(GetWechselrichterTypCombo(p_Hersteller, newWR, pOriginalVerschaltung), Me.LV.Items(newWR), Me.LV.Items(newWR).SubItems(4), 4, newWR)

            Catch ex As Exception
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Builds the distinct list of available manufacturers, keeping the order in which they first
    ''' appear in the database. If the project combination has an inverter in its first wiring, a
    ''' manufacturer qualifies in either of two ways. In original mode it qualifies by matching that
    ''' inverter's manufacturer. It also qualifies if GetWechselrichterTypen in non-original mode
    ''' returns at least one type for it. Otherwise every available manufacturer is listed.
    ''' </summary>
    Private Function GetWechselrichterHersteller(ByVal pOriginalVerschaltung As Boolean) As List(Of String)
        Dim listHersteller As New List(Of String)
        For Each wr As Galnelio.Artikel.Wechselrichter In getWechselrichterDatabase()
            If Not wr.ArtikelIstVerfuegbar Then
                Continue For
            End If
            If listHersteller.Contains(wr.Hersteller) Then
                Continue For
            End If

            If Not m_GewaehlteKombination.getVerschaltungen(False) Is Nothing AndAlso Not m_GewaehlteKombination.getVerschaltungen(False)(0) Is Nothing AndAlso Not m_GewaehlteKombination.getVerschaltungen(False)(0).Wechselrichter Is Nothing Then
                If pOriginalVerschaltung Then
                    If wr.Hersteller = m_GewaehlteKombination.getVerschaltungen(False)(0).Wechselrichter.Hersteller Then
                        listHersteller.Add(wr.Hersteller)
                        Continue For
                    End If
                End If
                Dim l_wrTypen As List(Of Galnelio.Artikel.Wechselrichter) = GetWechselrichterTypen(wr.Hersteller, False)
                If Not l_wrTypen Is Nothing AndAlso l_wrTypen.Count > 0 Then
                    listHersteller.Add(wr.Hersteller)
                    Continue For
                End If

            Else
                listHersteller.Add(wr.Hersteller)
                Continue For
            End If
        Next

        Return listHersteller
    End Function


    ''' <summary>
    ''' Lists the available inverters of one manufacturer; an empty name gives an empty list. In
    ''' original mode every match is kept. Otherwise an inverter is kept only in two cases:
    ''' NachverschaltungMitAkkuWrZulassen allows storage inverters, or the inverter has no built-in
    ''' storage and no combinable storage.
    ''' </summary>
    Private Function GetWechselrichterTypen(ByVal p_Hersteller As String, ByVal pOriginalVerschaltung As Boolean) As List(Of Galnelio.Artikel.Wechselrichter)
        If p_Hersteller = String.Empty Then
            Return New List(Of Galnelio.Artikel.Wechselrichter)
        End If
        Dim listWRTyp As New List(Of Galnelio.Artikel.Wechselrichter)

        For Each wr As Galnelio.Artikel.Wechselrichter In getWechselrichterDatabase()
            If Not wr.ArtikelIstVerfuegbar Then
                Continue For
            End If
            If wr.Hersteller = p_Hersteller Then
                If Not pOriginalVerschaltung Then
                    If ModPVscout.NachverschaltungMitAkkuWrZulassen() OrElse (Not wr.WrMitPvSpeicher AndAlso (wr.KombinierbarePvSpeicher Is Nothing OrElse wr.KombinierbarePvSpeicher.Count <= 0)) Then
                        listWRTyp.Add(wr)
                    End If
                Else
                    listWRTyp.Add(wr)
                End If
            End If
        Next
        Return listWRTyp
    End Function

    ''' <summary>
    ''' Returns the manufacturer text in column 3 of the given LV row. It returns an empty string
    ''' when the row index is past the end or the cell is empty.
    ''' </summary>
    Private Function GetSelectedHersteller(ByVal p_SelectedIndexLVKombination As Integer) As String
        If Me.LV.Items.Count > p_SelectedIndexLVKombination Then
            If Me.LV.Items(p_SelectedIndexLVKombination).SubItems(3).Text <> String.Empty Then
                Return Me.LV.Items(p_SelectedIndexLVKombination).SubItems(3).Text
            End If
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Reads the NumericUpDown keyed name_Strings plus the row index. Its Decimal value is
    ''' converted to Integer, and an index past the last LVMpp row gives 0.
    ''' </summary>
    Private Function GetSettedAnzahlStrings(ByVal p_SelectedIndexLVMPP As Integer) As Integer
        If Me.LVMpp.Items.Count > p_SelectedIndexLVMPP Then
            Return CType(CType(Me.LVMpp.GetEmbeddedControl(name_Strings & p_SelectedIndexLVMPP).Control, System.Windows.Forms.NumericUpDown).Value, Integer)
        Else : Return 0
        End If
    End Function

    ''' <summary>
    ''' Same as the string count, but reads the control keyed name_Module.
    ''' </summary>
    Private Function GetSettedAnzahlModule(ByVal p_SelectedIndexLVMPP As Integer) As Integer
        If Me.LVMpp.Items.Count > p_SelectedIndexLVMPP Then
            Return CType(CType(Me.LVMpp.GetEmbeddedControl(name_Module & p_SelectedIndexLVMPP).Control, System.Windows.Forms.NumericUpDown).Value, Integer)
        Else : Return 0
        End If
    End Function
    ''' <summary>
    ''' Returns the ID of the roof selected in the row's combo keyed name_Dach. It gives 0 when
    ''' several roofs are not active, when the index is past the last row, or when the selection is
    ''' not a DachInfo.
    ''' </summary>
    Private Function GetSettedDachID(ByVal p_SelectedIndexLVMPP As Integer) As Integer
        If MehrereDaecherAktiv() Then
            If Me.LVMpp.Items.Count > p_SelectedIndexLVMPP Then
                Dim dItem As Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo = Nothing
                Dim embedded As Galnelio.Controls.ListView.EmbeddedControl = Me.LVMpp.GetEmbeddedControl(name_Dach & p_SelectedIndexLVMPP)
                Dim active As Object
                active = CType(embedded.Control, System.Windows.Forms.ComboBox).SelectedItem
                If TypeOf active Is Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo Then
                    dItem = CType(active, Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo)
                    Return dItem.getDachID
                End If
            End If
        End If

        Return 0

    End Function

    ''' <summary>
    ''' An empty LV means there is no wiring to accept.
    ''' </summary>
    Private Function checkMindestensEineVerschaltung() As Boolean
        If Me.LV.Items.Count = 0 Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Checks run in order: no connected MPP fails at once, then the power correction, then the
    ''' technical check of every wiring.
    ''' </summary>
    Private Function checkKombinationGueltig() As Boolean
        If m_AngepassteKombination.AnzahlVerschalteterMPP = 0 Then
            Return False
        End If

        If LeistungskorrekturPruefen() AndAlso Not m_AngepassteKombination.IsLeistungOKNachKorrektur Then
            'es gibt Fälle, da wurde zwar die Leistung geändert, war aber ok, unabhängig davon, aber dann im Ausmehr-Dialog OK gedrückt

            Return False
        End If
        Return CheckKobinationTechinsch(m_AngepassteKombination)
    End Function

    ''' <summary>
    ''' The Fronius current warning is shown or removed before the Nothing check, so the message
    ''' stays current even for a missing combination. A Nothing combination counts as valid;
    ''' otherwise it fails as soon as one wiring is not technically valid.
    ''' </summary>
    Private Function CheckKobinationTechinsch(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data) As Boolean

        If HatFroniusStromWarnung(p_Kombination) Then
            ZeigeMeldung(msg_FroniusStrom)
        Else
            EntferneMeldung(msg_FroniusStrom)
        End If

        If p_Kombination Is Nothing Then
            Return True
        End If

        Dim verschaltung As Galnelio.Auslegung.Verschaltung

        For Each verschaltung In p_Kombination.getVerschaltungen(False)
            If Not verschaltung.IsTechnischGueltig Then
                Return False
            End If
        Next

        Return True

    End Function

    ''' <summary>
    ''' Redraws the roof for the current wiring index and computes the module difference string. It
    ''' then shows the difference, refreshes the edited values and marks Anzahl as valid only when
    ''' the string is empty. Any non-empty difference returns False. An exception also ends with
    ''' False, because the function then returns its default value.
    ''' </summary>
    Private Function checkAnzahlModule() As Boolean
        Try
            Me.ZeichneDach(m_AktuelleGewählterVerschaltungsIndex)

            Dim s As String = getModulAnzahlDifferenzVerteilung(getDachInfoListe, "")
            setDiffModule(s)

            ZeigeAngepassteKombinationsWerteAn()
            SetzeStatus(Me.Anzahl, s = String.Empty, True)

            If s <> String.Empty Then
                Return False
            End If
            Return True
        Catch ex As Exception
        End Try
    End Function

#End Region

End Class
End Namespace
