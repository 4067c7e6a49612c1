' Handles the module-filter controls of UserFilterPVModule: a FilterPVModule is either built from
' the current control values or looked up by name in m_GespeicherteFilter, depending on
' CbArtdesFilters. That filter is raised through FilterPVModuleVorsotieren, and it can be Nothing.
' When a saved filter is chosen, FilterPVModuleEinstellungenHolen is raised as well, with
' schreibeWerteAufGui as a callback so handlers can write the stored settings back into the
' controls. Saving goes through the FrmFilterAnlegen dialog and then rebuilds the combo box. Each
' label click toggles the checkbox beside it.
Imports Galnelio.Typ
Imports Galnelio.Artikel.Laenderfreigabe
Imports Galnelio.PVGenerator
Imports System.Windows.Forms
Imports Galnelio.Controls.StatusMonitor

Namespace GUI.PVGenerator
Partial Public Class UserFilterPVModule
    Inherits Galnelio.UserControl
    Implements Galnelio.Controls.IReloadable
    Implements Galnelio.Navigation.IControlUserMainFrame

    Private Function getFilterVonGUI() As FilterPVModule
        Dim nurFreigegebene As Boolean

        ' Returns Nothing only when neither a cell type nor a frame material is selected; if one
        ' of them is set, the other is passed on as Nothing.
        If Me.cbZelltyp.SelectedItem Is Nothing AndAlso Me.CbRahmenmaterial.SelectedItem Is Nothing Then Return Nothing

        ' The location country stays Nothing when the project has no Standort.
        Dim land As Galnelio.Artikel.Laenderfreigabe.Land = Nothing
        If ModPVscout.g_projekt.Standort IsNot Nothing Then
            land = CType(ModPVscout.g_projekt.Standort.Land, Galnelio.Artikel.Laenderfreigabe.Land)
        End If
        ' Always passed as False, so the filter is never restricted to released items by this
        ' value.
        nurFreigegebene = False
        ' CType from Decimal to Integer rounds to the nearest whole number with ties to even, so
        ' 2.5 becomes 2. Width and length are scaled by 1000 instead, so a spinner value of 1.6 is
        ' passed as 1600.
        Return New FilterPVModule(
                  CType(Me.cbZelltyp.SelectedItem, Galnelio.Typ.Zellen),
                  CType(Me.CbRahmenmaterial.SelectedItem, Galnelio.Typ.PVModulrahmen),
                  CType(numLeistungVon.Value, Integer),
                  CType(numLeistungBis.Value, Integer),
                  CType(numSpannungVon.Value, Integer),
                  CType(numSpannungBis.Value, Integer),
                  CType(numStromVon.Value, Integer),
                  CType(numStromBis.Value, Integer),
                  numBreiteVon.Value * 1000,
                  numBreiteBis.Value * 1000,
                  numLaengeVon.Value * 1000,
                  numLaengeBis.Value * 1000,
                  cbTechnologie.Checked,
                  cbRahmen.Checked,
                  cbLeistung.Checked,
                  cbSpannung.Checked,
                  cbStrom.Checked,
                  cbBreite.Checked,
                  cbLaenge.Checked,
                  CType(Me.cbDatenbank.SelectedItem, Galnelio.Typ.Datenbank),
                  labArtnummer.Text,
                  cbArtikelnummer.Checked,
                  CType(Me.cbLaenderfreigabe.SelectedItem, Galnelio.Typ.Entscheidung),
                  land,
                  nurFreigegebene)
    End Function
    ''' <summary>
    ''' ermittelt den Filter (gespeichert oder aus der Oberfläche) und meldet das Event "vorsotieren"
    ''' </summary>
    Friend Sub buVorsotieren_Click(sender As Object, e As EventArgs)
        ' Stays Nothing if saved-filter mode is on but no entry is selected, and the event below
        ' is still raised with Nothing.
        Dim p_filter As FilterPVModule = Nothing

        If CbArtdesFilters.Checked Then
            ' Requires both a selection and a non-empty list before the lookup by name.
            If Me.comboFilterWaehlen.SelectedIndex <> -1 AndAlso Me.comboFilterWaehlen.Items.Count > 0 Then
                p_filter = CType(m_GespeicherteFilter.getFilter(get_Filter_name()), FilterPVModule)
            End If
        Else
            p_filter = getFilterVonGUI()
        End If
        RaiseEvent FilterPVModuleVorsotieren(Me, p_filter)

        aktualisiereButtons()
        ' Shows the p_statusObjSpeichern status only after the listeners have handled the event
        ' and the buttons are updated.
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_statusObjSpeichern)
    End Sub

    Private Sub comboFilterWaehlen_EnabledChanged(p_sender As Object, p_e As EventArgs)
        ' Does nothing while the combo box is being disabled or has no selection.
        If Not Me.comboFilterWaehlen.Enabled Then Exit Sub
        If Not Me.comboFilterWaehlen.SelectedIndex = -1 Then
            Dim p_filter As FilterPVModule

            p_filter = CType(m_GespeicherteFilter.getFilter(Me.comboFilterWaehlen.SelectedItem.ToString), FilterPVModule)
            ' Applies the reselected filter only if the application setting says to apply it
            ' automatically or if saved-filter mode is active.
            If ModPVscout.g_SettingsApplication.FilterAutomatischAnwenden OrElse CbArtdesFilters.Checked Then
                RaiseEvent FilterPVModuleVorsotieren(Me, p_filter)
            End If
        End If
    End Sub

    Private Sub cbVorhandenenFilterVerwenden_EnabledChanged(p_sender As Object, p_e As EventArgs)
        ' Keeps the label's enabled state in step with its checkbox.
        LabArtdesFilters.Enabled = CbArtdesFilters.Enabled
    End Sub

    Private Sub labArtdesFilters_Click(p_sender As Object, p_e As EventArgs)
        ' Toggles only while the checkbox is usable. Otherwise it forces the checkbox off, so a
        ' disabled checkbox never stays checked from a label click.
        If CbArtdesFilters.Enabled Then
            CbArtdesFilters.Checked = Not CbArtdesFilters.Checked
        Else
            CbArtdesFilters.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' beim Drücken von Entf im Auswahlfeld der gespeicherten Filter den gewählten Filter löschen.
    ''' </summary>
    Private Sub comboFilterWaehlen_KeyUp(p_sender As Object, e As KeyEventArgs)
        ' Delete is acted on only when a saved filter is actually selected.
        If Me.comboFilterWaehlen.SelectedIndex <> -1 Then
            If e.KeyCode = Windows.Forms.Keys.Delete Then

                loescheFilter()

            End If
        End If

    End Sub

    Private Sub cbArtdesFilters_CheckedChanged(p_sender As Object, p_e As EventArgs)
        Dim p_filter As FilterPVModule

        ' Ignored while the checkbox is disabled, so programmatic changes then raise no events.
        If Not CbArtdesFilters.Enabled Then Exit Sub

        ' The saved-filter combo box is usable only when saved filters exist and saved-filter mode
        ' is on.
        If Me.comboFilterWaehlen.Items.Count > 0 Then
            If CbArtdesFilters.Checked Then
                Me.comboFilterWaehlen.Enabled = True
            Else
                Me.comboFilterWaehlen.Enabled = False
            End If
        Else
            Me.comboFilterWaehlen.Enabled = False
        End If

        p_filter = Nothing
        If CbArtdesFilters.Checked Then
            If Me.comboFilterWaehlen.SelectedIndex <> -1 AndAlso Me.comboFilterWaehlen.Items.Count > 0 Then
                p_filter = CType(m_GespeicherteFilter.getFilter(get_Filter_name()), FilterPVModule)
            End If
        Else
            p_filter = getFilterVonGUI()
        End If

        RaiseEvent FilterPVModuleVorsotieren(Me, p_filter)
        ' Also hands over schreibeWerteAufGui so the chosen filter's values can be shown in the
        ' controls.
        RaiseEvent FilterPVModuleEinstellungenHolen(Me, p_filter, AddressOf schreibeWerteAufGui)
    End Sub

    Private Sub buFilterSpeichern_Click(p_sender As Object, p_e As EventArgs)
        ' Stays Nothing when no saved list exists yet, so the dialog gets no existing names.
        Dim namen_Filter As List(Of String) = Nothing
        Dim f As FrmFilterAnlegen
        Dim FilterName As String
        Dim neuerFilterName As String

        If m_GespeicherteFilter IsNot Nothing Then
            namen_Filter = m_GespeicherteFilter.getNamen
        End If

        If Me.comboFilterWaehlen.SelectedIndex <> -1 Then
            FilterName = CStr(Me.comboFilterWaehlen.SelectedItem)
        Else
            FilterName = String.Empty
        End If

        ' The current selection, or an empty name, is offered as the default in the dialog.
        f = New FrmFilterAnlegen(namen_Filter, FilterName)

        If f.ShowDialog = Windows.Forms.DialogResult.OK Then

            ' The list is created lazily on the first save.
            If m_GespeicherteFilter Is Nothing Then
                m_GespeicherteFilter = New FilterPVModulListe
            End If

            neuerFilterName = String.Empty
            ' The dialog either overwrites an existing filter chosen from its combo box or creates
            ' one under the typed name.
            If f.radioVorhandenerFilter.Checked Then
                neuerFilterName = CStr(f.cmbFilterWaehlen.SelectedItem)
            Else
                neuerFilterName = f.txtNeuerFilterName.Text
            End If

            ' The stored value comes from getFilterVonGUI and can be Nothing if no cell type or
            ' frame material is selected.
            m_GespeicherteFilter.setFilter(neuerFilterName, getFilterVonGUI())
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, msg_objGespeichert)
            ' Rebuilds the combo box with the saved name, so the new entry appears in it.
            initComboBoxFilter(neuerFilterName, True)

        End If

        ' The dialog is disposed whether it was confirmed or cancelled.
        f.Dispose()

        ' The delete button is enabled only when at least one saved filter remains.
        If Me.comboFilterWaehlen.Items.Count > 0 Then
            Me.buFilterLoeschenUnten.Enabled = True
        Else
            Me.buFilterLoeschenUnten.Enabled = False
        End If

    End Sub

    Private Sub buFilterLoeschen_Click(p_sender As Object, p_e As EventArgs)
        loescheFilter()
    End Sub

    Private Sub comboFilterWaehlen_SelectedIndexChanged(p_sender As Object, p_e As EventArgs)
        If Me.comboFilterWaehlen.SelectedIndex <> -1 Then
            Dim p_filter As FilterPVModule

            ' Looks up the filter by the item's text and raises both events, the same way the
            ' checkbox handler does for a saved filter.
            p_filter = CType(m_GespeicherteFilter.getFilter(Me.comboFilterWaehlen.SelectedItem.ToString), FilterPVModule)
            RaiseEvent FilterPVModuleVorsotieren(Me, p_filter)
            RaiseEvent FilterPVModuleEinstellungenHolen(Me, p_filter, AddressOf schreibeWerteAufGui)
        End If

    End Sub
    ''' <summary>
    ''' Each label click flips its checkbox, which in turn raises that checkbox's CheckedChanged
    ''' handler.
    ''' </summary>
    Private Sub labTechnologie_Click(sender As Object, e As EventArgs)
        cbTechnologie.Checked = Not cbTechnologie.Checked
    End Sub

    Private Sub labLeistung_Click(sender As Object, e As EventArgs)
        cbLeistung.Checked = Not cbLeistung.Checked
    End Sub

    Private Sub labSpannung_Click(sender As Object, e As EventArgs)
        cbSpannung.Checked = Not cbSpannung.Checked
    End Sub

    Private Sub labStrom_Click(sender As Object, e As EventArgs)
        cbStrom.Checked = Not cbStrom.Checked
    End Sub

    Private Sub labBreite_Click(sender As Object, e As EventArgs)
        cbBreite.Checked = Not cbBreite.Checked
    End Sub

    Private Sub labLaenge_Click(sender As Object, e As EventArgs)
        cbLaenge.Checked = Not cbLaenge.Checked
    End Sub

    Private Sub labRahmen_Click(sender As Object, e As EventArgs)
        cbRahmen.Checked = Not cbRahmen.Checked
    End Sub

    Private Sub cbTechnologie_CheckedChanged(sender As Object, e As EventArgs)
        ' The cell type list is usable only while the technology criterion is on.
        If cbTechnologie.Checked Then
            cbZelltyp.Enabled = True
        Else
            cbZelltyp.Enabled = False
        End If
    End Sub

End Class
End Namespace
