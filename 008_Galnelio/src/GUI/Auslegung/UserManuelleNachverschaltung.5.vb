' Handles the manual re-wiring view of a combination: it fills the wiring list with one row per
' wiring in use, puts an inverter combo box and a modules-per-string numeric control into each
' row, and refreshes status, diagram and string list when values change. Nachverschalten and the
' numeric control's change handler both rebuild the display from m_AngepassteKombination and then
' restore the user's selection or scroll position. berechneEigenverbrauch runs a storage
' calculation against the current load profile to meet either the self-consumption target or the
' self-sufficiency target from g_projekt.
Namespace GUI.Auslegung
    Partial Public Class UserManuelleNachverschaltung
        Inherits Galnelio.UserControl
        Implements Galnelio.Navigation.IControlUserMainFrame
        Implements Galnelio.Controls.IReloadable

#Region "Member"

#End Region

#Region "Liste Verschaltung"
        ''' <summary>
        ''' Runs when a modules-per-string control changes; its Tag carries the name that
        ''' setIndexVonName resolves to a wiring index.
        ''' </summary>
        Private Sub numModuleAnStrangValueChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The selection handler is detached while the display is refreshed, so selection
            ' changes made by the refresh do not run the user's selection logic.
            RemoveHandler Me.lvVerschaltung.SelectedIndexChanged, AddressOf Me.lvVerschaltung_SelectedIndexChanged

            Dim p_Index As Integer = 0
            If Me.setIndexVonName(CStr(sender.Tag), p_Index) Then
                Me.updateAnschlussklemmen()
            End If
            Me.aktualisiereAnzeige()

            AddHandler Me.lvVerschaltung.SelectedIndexChanged, AddressOf Me.lvVerschaltung_SelectedIndexChanged

            'speichert die Scrollposition
            m_SaveScrollposition = Me.pnlVerschaltung.VerticalScroll.Value

            Me.aktualisiereStatus(True)
            Me.ZeigeSelectedVerschaltung(Me.m_AktuelleGewählterVerschaltungsIndex)
            ' p_Index is used as a row position in lvNachverschaltung, so that list must have at
            ' least p_Index + 1 rows here.
            Me.FuelleStrangListView(CType(Me.lvNachverschaltung.Items(p_Index).Tag, Galnelio.Auslegung.Verschaltung), p_Index, getFarbeOk(), getFarbeWarnung(), getFarbeFehler())

            Me.pnlVerschaltung.VerticalScroll.Value = m_SaveScrollposition
        End Sub
#End Region

        ''' <summary>Wenn der Eigenverbrauchsanteil durch einen Speicher eingehalten werden soll, wird er hier erweitert</summary>
        Private Function berechneEigenverbrauch(ByVal p_obj As Galnelio.Auslegung.Kombination.Data, Optional pvSpeicher As Galnelio.[Interface].Elektrik.IPvSpeicher = Nothing) As Galnelio.Auslegung.Kombination.Data
            Dim pvSpeicherZusätzlich As Galnelio.[Interface].Elektrik.IPvSpeicher
            Dim Speicherliste As List(Of Galnelio.[Interface].Elektrik.IPvSpeicher)
            Dim BerechneAkku As Galnelio.Auslegung.Kombination.BerechneAkku
            Dim Erzeugung As List(Of Double)
            Dim Verbrauch As Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data = Nothing

            Verbrauch = CType(getAktuellenLastgang(True), Galnelio.Berechnung.Elektrik.Lastprofil.Lastprofil_Data)
            ' Only one target is used: when self-consumption is fixed, self-sufficiency is set to
            ' zero, and otherwise the reverse. Both project values are percentages, so 60 becomes
            ' 0.6.
            Dim EigenverbrauchVorgeben As Boolean = g_projekt.EigenverbrauchVorgeben
            Dim Autarkie As Double = CDbl(g_projekt.AutarkieVorgabe / 100)
            Dim Eigenverbrauch As Double = CDbl(g_projekt.EigenverbrauchVorgabe / 100)
            If EigenverbrauchVorgeben Then
                Autarkie = 0.0
            Else
                Eigenverbrauch = 0.0
            End If
            Dim SpeicherGröße As Double = 15.0

            ' Without a load profile nothing can be calculated, and the combination is returned
            ' unchanged.
            If Verbrauch Is Nothing Then Return p_obj

            Speicherliste = New List(Of Galnelio.[Interface].Elektrik.IPvSpeicher)
            ' A storage of size zero with efficiency and depth of discharge of 1.0 goes into the
            ' list when no storage is passed in.
            pvSpeicherZusätzlich = New Galnelio.Artikel.PvSpeicher
            pvSpeicherZusätzlich.Size = 0.0
            pvSpeicherZusätzlich.SizeNutzbar = pvSpeicherZusätzlich.Size
            pvSpeicherZusätzlich.Wirkungsgrad = 1.0
            pvSpeicherZusätzlich.Entladetiefe = 1.0
            pvSpeicherZusätzlich.Bezeichnung = ""

            If pvSpeicher Is Nothing Then
                Speicherliste.Add(pvSpeicherZusätzlich)
            Else
                Speicherliste.Add(pvSpeicher)
            End If

            Erzeugung = GetErzeugungslastgang(p_obj)
            BerechneAkku = New Galnelio.Auslegung.Kombination.BerechneAkku(p_obj, Erzeugung, Speicherliste, SpeicherGröße, Verbrauch, Eigenverbrauch, Autarkie, True, 0.0, True)
            BerechneAkku.Berechne()

            ' A missing result for PV storage from the chosen target means the input combination
            ' is returned as it was.
            If EigenverbrauchVorgeben Then
                If BerechneAkku.GetErgebnisEigenverbrauchsQuote(Galnelio.Berechnung.Elektrik.VerbraucherArt.pv_speicher) Is Nothing Then Return p_obj
                Return CType(BerechneAkku.GetErgebnisEigenverbrauchsQuote(Galnelio.Berechnung.Elektrik.VerbraucherArt.pv_speicher), Galnelio.Auslegung.Kombination.Data)
            Else
                If BerechneAkku.GetErgebnisAutakieGrad(Galnelio.Berechnung.Elektrik.VerbraucherArt.pv_speicher) Is Nothing Then Return p_obj
                Return CType(BerechneAkku.GetErgebnisAutakieGrad(Galnelio.Berechnung.Elektrik.VerbraucherArt.pv_speicher), Galnelio.Auslegung.Kombination.Data)
            End If
        End Function

        Private Sub Nachverschalten()
            ' Nothing is rebuilt when the adjusted combination has no wirings.
            If m_AngepassteKombination Is Nothing Then Return
            If m_AngepassteKombination.getVerschaltungen(False) Is Nothing Then Return
            If m_AngepassteKombination.getVerschaltungen(False).Count = 0 Then Return

            ' The selected row of lvNachverschaltung is remembered, or 0 if none, because
            ' refilling the lists would lose the selection.
            Dim Index As Integer = 0
            If Me.lvNachverschaltung.SelectedItems.Count <= 0 Then
                Index = 0
            Else
                Index = Me.lvNachverschaltung.SelectedItems(0).Index
            End If

            FuelleVerschaltungsListView(m_AngepassteKombination, False)
            Me.aktualisiereAnzeige()
            Me.aktualisiereDiagramm()

            ' The selection is restored only if that row still exists after the refill.
            If Me.lvNachverschaltung.Items.Count > Index Then
                Me.FuelleStrangListView(CType(Me.lvNachverschaltung.Items(Index).Tag, Galnelio.Auslegung.Verschaltung), Me.lvNachverschaltung.Items(Index).Index, getFarbeOk(), getFarbeWarnung(), getFarbeFehler())
                Me.lvNachverschaltung.SelectedItems.Clear()
                Me.lvNachverschaltung.Items(Index).Selected = True
            End If
        End Sub

#Region "change Listview"
        ''' <summary>
        ''' Manuelle Nachverschaltungen
        ''' </summary>
        ''' <param name="p_Kombination">Kombination</param>
        ''' <remarks></remarks>
        Private Sub FuelleVerschaltungsListView(ByVal p_Kombination As Galnelio.Auslegung.Kombination.Data _
                                                , ByVal pOriginalVerschaltung As Boolean)
            ' Rows and embedded controls are both cleared, so no combo box or numeric control from
            ' an earlier fill is left behind.
            Me.lvVerschaltung.Items.Clear()
            Me.lvVerschaltung.ClearEmbeddedControls()

            If p_Kombination Is Nothing Then Return
            If p_Kombination.getVerschaltungen(False) Is Nothing Then Return
            If p_Kombination.getVerschaltungen(False).Count = 0 Then Return

            ' The usage counts must be updated before m_listVerschaltungenWieOft is read below.
            p_Kombination.aktualisiereVerschaltungenWieOft()

            For VNr As Integer = 0 To p_Kombination.getVerschaltungen(False).Count - 1
                ' Wirings used zero times get no row, so a row's position can be lower than its
                ' VNr. The first column still shows VNr + 1 as a one-based number.
                If p_Kombination.m_listVerschaltungenWieOft(VNr) = 0 Then Continue For

                Dim item As ListViewItem = New ListViewItem((VNr + 1).ToString)
                item.SubItems.Add(p_Kombination.m_listVerschaltungenWieOft(VNr).ToString(System.Globalization.CultureInfo.CurrentCulture))
                item.Tag = p_Kombination.getVerschaltungen(False)(VNr)
                item.SubItems.Add(Me.GetVerschaltungsInfoTextByIndexOrLVItem(-1, item, False))
                item.SubItems.Add(String.Empty)
                ' The embedded controls sit in subitems 3 and 4 and are keyed by VNr, not by row
                ' position.
                Me.lvVerschaltung.AddEmbeddedControl(CType(Me.GetWechselrichterHerstellerCombo(VNr, pOriginalVerschaltung), Control), item, item.SubItems(3), 3, VNr)
                item.SubItems.Add(String.Empty)
                Me.lvVerschaltung.AddEmbeddedControl(CType(Me.CreateModuleAnStrangNumeric(p_Kombination.getVerschaltungen(False)(VNr).getAnzahlStränge.Count, VNr, pOriginalVerschaltung), Control), item, item.SubItems(4), 4, VNr)
                item.SubItems.Add(Me.getTechnischerStatus(p_Kombination.getVerschaltungen(False)(VNr)))
                Me.lvVerschaltung.Items.Add(item)
            Next

            ' If the remembered index is past the end, the first row is selected instead. For
            ' example, with 3 rows and a remembered index of 3, row 0 is chosen. An empty list
            ' leaves nothing selected.
            If Me.lvVerschaltung.Items.Count <= m_AktuelleGewählterVerschaltungsIndex Then
                If Me.lvVerschaltung.Items.Count > 0 Then
                    Me.lvVerschaltung.Items(0).Selected = True
                End If
            Else
                Me.lvVerschaltung.Items(m_AktuelleGewählterVerschaltungsIndex).Selected = True
            End If
        End Sub
#End Region

#Region "technischer Status"
        Private Function getTechnischerStatus(ByVal p_Verschaltung As Galnelio.Auslegung.Verschaltung) As String
            Dim b_ok As Integer
            ' b_ok becomes 1 only when the wiring's status flag is set and technical checking is
            ' active. In every other case it keeps its default of 0.
            If p_Verschaltung.TechnischerStatusFlag = True AndAlso Me.TechnischePruefungAktiv Then b_ok = 1

            Return CStr(IIf(CBool(b_ok), Uebersetze(""), Uebersetze("")))
        End Function
#End Region

    End Class
End Namespace
