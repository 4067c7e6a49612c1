' Handles the inverter filter part of the design screen. Range text boxes for DC and AC rated
' power turn red when the upper bound is below the lower one. A saved filter chosen in the combo
' box is loaded into the controls, applied to lvArtikel, and its stored article numbers are
' checked again. The checked inverters in m_ListeWR can be read out, or set from a list of article
' numbers. Checking a manufacturer refreshes the manufacturer selection, updates the optimizer
' setting from that item's inverter and refills the filter.
Imports Galnelio.PVPlanung.Einstellungen
Imports Galnelio.PVGenerator
Imports PVscout.Artikel

Namespace GUI.Auslegung
Partial Public Class UserFilterWechselrichter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region "Filter"


    ''' <summary>
    ''' Runs when the DC upper bound loses focus. Equal values count as valid. For example, Von 10
    ''' with Bis 8 turns Bis red, while Bis 12 turns it white and also clears a red Von field.
    ''' </summary>
    Private Sub tbDCNennLeistungBis_LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)
        If String.IsNullOrEmpty(tbDCNennLeistungVon.Text) Then
            Return
        End If
        If String.IsNullOrEmpty(tbDCNennLeistungBis.Text) Then
            Return
        End If
        ' Empty fields skip the check, so a half-filled range keeps its old colour. Non-numeric
        ' text skips the check as well.
        Dim decBis, decVon As Decimal
        If Not Decimal.TryParse(tbDCNennLeistungBis.Text, decBis) OrElse Not Decimal.TryParse(tbDCNennLeistungVon.Text, decVon) Then Return
        If decBis >= decVon Then
            tbDCNennLeistungBis.BackColor = Color.White
            If tbDCNennLeistungVon.BackColor = Color.Red Then
                tbDCNennLeistungVon.BackColor = Color.White
            End If
        Else
            tbDCNennLeistungBis.BackColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' The AC counterpart of the DC check, using the same rule; it returns early if either field is
    ''' empty, whichever is tested first.
    ''' </summary>
    Private Sub tbACNennLeistungBis_LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)
        If String.IsNullOrEmpty(tbACNennleistungBis.Text) Then
            Return
        End If
        If String.IsNullOrEmpty(tbACNennleistungVon.Text) Then
            Return
        End If
        Dim decBis, decVon As Decimal
        If Not Decimal.TryParse(tbACNennleistungBis.Text, decBis) OrElse Not Decimal.TryParse(tbACNennleistungVon.Text, decVon) Then Return
        If decBis >= decVon Then
            tbACNennleistungBis.BackColor = Color.White
            If tbACNennleistungVon.BackColor = Color.Red Then
                tbACNennleistungVon.BackColor = Color.White
            End If
        Else
            tbACNennleistungBis.BackColor = Color.Red
        End If
    End Sub

    ''' <summary>
    ''' The lower-bound side of the AC check, so the red mark goes on the Von field. For example,
    ''' Von 5 with Bis 3 turns Von red; raising Bis to 6 and leaving it clears that red through the
    ''' upper-bound handler.
    ''' </summary>
    Private Sub tbACNennLeistungVon_LostFocus(ByVal p_sender As Object, ByVal e As System.EventArgs)
        If String.IsNullOrEmpty(tbACNennleistungBis.Text) Then
            Return
        End If
        If String.IsNullOrEmpty(tbACNennleistungVon.Text) Then
            Return
        End If
        Dim decVon, decBis As Decimal
        If Not Decimal.TryParse(tbACNennleistungVon.Text, decVon) OrElse Not Decimal.TryParse(tbACNennleistungBis.Text, decBis) Then Return
        If decVon <= decBis Then
            tbACNennleistungVon.BackColor = Color.White
            If tbACNennleistungBis.BackColor = Color.Red Then
                tbACNennleistungBis.BackColor = Color.White
            End If
        Else
            tbACNennleistungVon.BackColor = Color.Red
        End If
    End Sub

    Private Sub buFilterLoeschen_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        OnClearFilters()
    End Sub

    ''' <summary>
    ''' Restores the idle state once the combination calculation has finished: label text,
    ''' check-change flag, enabled selection and the start caption.
    ''' </summary>
    Friend Sub BerechnungDerKominationenBeendet()
        labAktuellerFilter.Text = "Aktueller Filter"
        m_cbCheckStateChange = False
        ' die Auswahl wieder frei und der Knopf wieder Start (wie beim Abbrechen)
        ButtonsAndControlsDerMarkenauswahlhilfeSetzen(False)
        buAuslegungStarten.Text = "<Start>"
    End Sub

    ''' <summary>
    ''' Builds a new list on each call and returns an empty list, never Nothing, when m_ListeWR is
    ''' unset; the Tag of each checked item is cast to Wechselrichter.
    ''' </summary>
    Friend Function getGewaehlteWechselrichter() As List(Of Wechselrichter)
        Dim lstWr As New List(Of Wechselrichter)
        If m_ListeWR Is Nothing Then Return lstWr
        For Each item As ListViewItem In m_ListeWR
            If item.Checked Then
                lstWr.Add(CType(item.Tag, Wechselrichter))
            End If
        Next
        Return lstWr
    End Function

    ''' <summary>
    ''' Article numbers come out in the same order as the checked items in m_ListeWR.
    ''' </summary>
    Friend Function getGewaehlteWechselrichterArtikelnummern() As List(Of String)
        Dim lst As New List(Of String)
        For Each w As Wechselrichter In getGewaehlteWechselrichter()
            lst.Add(w.Artikelnummer)
        Next
        Return lst
    End Function

    ''' <summary>
    ''' A Nothing or empty list returns without touching any check, so it cannot be used to uncheck
    ''' everything. Otherwise each item tagged with an inverter is checked exactly when its article
    ''' number is in the list (exact string match); other items are left alone.
    ''' </summary>
    Friend Sub setGewaehlteWechselrichterArtikelnummern(ByVal p_lstArtikelnummern As List(Of String))
        If m_ListeWR Is Nothing Then Exit Sub
        If p_lstArtikelnummern Is Nothing Then Exit Sub
        If p_lstArtikelnummern.Count <= 0 Then Exit Sub
        For Each item As ListViewItem In m_ListeWR
            Dim WR As Wechselrichter = TryCast(item.Tag, Wechselrichter)
            If WR Is Nothing Then Continue For
            item.Checked = p_lstArtikelnummern.Contains(WR.Artikelnummer)
        Next
    End Sub

    ''' <summary>
    ''' Looks up the saved filter by the text of the selected entry. The control values are set
    ''' first, then the list is filtered, and the stored checks are restored last.
    ''' </summary>
    Private Sub comboFilterWaehlen_SelectedIndexChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        Dim m_AktuellGewaehlterFilter As FilterWechselrichter
        If comboFilterWaehlen.SelectedIndex <> -1 Then
            m_AktuellGewaehlterFilter = CType(m_GespeicherteFilter.getFilter(comboFilterWaehlen.SelectedItem.ToString), FilterWechselrichter)
        Else
            Return
        End If
        Me.SetFilterValues(m_AktuellGewaehlterFilter)

        Me.applyFilter(m_AktuellGewaehlterFilter, lvArtikel)

        checkeCheckboxenListView(m_AktuellGewaehlterFilter.CheckedArtikelnummerListe)

    End Sub

    ''' <summary>
    ''' Only reacts while the checkbox is enabled. Checking it disables the restriction panel and
    ''' enables the combo, but only if the combo has entries; with an empty combo it stays disabled
    ''' either way.
    ''' </summary>
    Private Sub cbArtdesFilters_CheckedChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

        If cbArtdesFiltersverwenden.Enabled Then
            pnEinschränken.Enabled = Not cbArtdesFiltersverwenden.Checked
            pnFilterWaehlen.Visible = True
            If comboFilterWaehlen.Items.Count > 0 Then
                If cbArtdesFiltersverwenden.Checked Then
                    comboFilterWaehlen.Enabled = True
                Else
                    comboFilterWaehlen.Enabled = False
                End If
            Else
                comboFilterWaehlen.Enabled = False
            End If
        End If

    End Sub

    ''' <summary>
    ''' The label works as a toggle for the checkbox; while the checkbox is disabled, a click forces
    ''' it unchecked instead.
    ''' </summary>
    Private Sub labArtdesFilters_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        If cbArtdesFiltersverwenden.Enabled Then
            cbArtdesFiltersverwenden.Checked = Not cbArtdesFiltersverwenden.Checked
        Else
            cbArtdesFiltersverwenden.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Keeps the label's enabled state in step with the checkbox it toggles.
    ''' </summary>
    Private Sub cbVorhandenenFilterVerwenden_EnabledChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        labArtdesFilters.Enabled = cbArtdesFiltersverwenden.Enabled

    End Sub

#End Region

    ''' <summary>
    ''' The manufacturer selection is updated first, then the optimizer setting, and FillFilter runs
    ''' last with the current manufacturers.
    ''' </summary>
    Private Sub lvHersteller_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs)

        HerstellerAuswahlGeaendert()
        checkSolarEdge(e)
        FillFilter(getSelectedHersteller())

    End Sub

    ''' <summary>
    ''' A missing event or item returns at once. Checking an inverter whose flag is set turns
    ''' optimizer use on and sets the optimizer type to P; unchecking only turns optimizer use off
    ''' and leaves the type as it was.
    ''' </summary>
    Private Sub checkSolarEdge(e As System.Windows.Forms.ItemCheckedEventArgs)

        If e Is Nothing Then Return

        If e.Item IsNot Nothing Then
            ' Assumes every manufacturer list item carries a Wechselrichter in its Tag.
            If CType(e.Item.Tag, Wechselrichter).IstSolarEdge Then
                If e.Item.Checked Then
                    AuslegungVerwendeSolarEdgeOptimizer = True
                    UserDCOptimizer.OptimizerTyp = Galnelio.Typ.SolarEdgeDCOptimizertyp.P
                Else
                    AuslegungVerwendeSolarEdgeOptimizer = False
                End If
            End If
        Else
            Return
        End If

    End Sub

    ''' <summary>
    ''' Assigns a fixed article id to UserDCOptimizer and enables it together with the checkbox.
    ''' </summary>
    Private Sub setComboDCOptimizer(p_Enable As Boolean)

        '1. Wr wählen = SolarEdgeTechnologyAG->SolarEdge bestimmen-> DC Optimizer Combo auf Default wählen und enablen    

        UserDCOptimizer.ArtikelId = 170

        cbAuslegungVerwendeSolarEdge.Enabled = True
        UserDCOptimizer.Enabled = True

    End Sub

    Private Sub buAuswahlAlle_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        selectAll(True)
    End Sub

    Private Sub buAuswahlKeine_Click(ByVal p_sender As System.Object, ByVal p_e As System.EventArgs)
        selectAll(False)
    End Sub

    ''' <summary>
    ''' Reapplies the selected saved filter when the combo becomes enabled. It returns early if the
    ''' combo is disabled or nothing is selected.
    ''' </summary>
    Private Sub comboFilterWaehlen_EnabledChanged(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        Dim m_AktuellGewaehlterFilter As FilterWechselrichter

        If Not Me.comboFilterWaehlen.Enabled Then
            Return
        End If
        If comboFilterWaehlen.SelectedIndex = -1 Then
            Return
        End If
        m_AktuellGewaehlterFilter = CType(m_GespeicherteFilter.getFilter(comboFilterWaehlen.SelectedItem.ToString), FilterWechselrichter)

        ' The filter is applied on the full version, or otherwise only when saved-filter use is
        ' checked.
        If g_SettingsApplication.EinstellungenAllgemein.RunningOnFullVersion OrElse cbArtdesFiltersverwenden.Checked Then
            Me.SetFilterValues(m_AktuellGewaehlterFilter)

            Me.applyFilter(m_AktuellGewaehlterFilter, lvArtikel)

            checkeCheckboxenListView(m_AktuellGewaehlterFilter.CheckedArtikelnummerListe)
        End If

    End Sub

    ''' <summary>
    ''' Delete clears the filters, as the clear button does, but only while a saved filter is
    ''' selected.
    ''' </summary>
    Private Sub comboFilterWaehlen_KeyUp(ByVal p_sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If Me.comboFilterWaehlen.SelectedIndex <> -1 Then
            If e.KeyCode = Windows.Forms.Keys.Delete Then
                OnClearFilters()
            End If
        End If
    End Sub

End Class
End Namespace
