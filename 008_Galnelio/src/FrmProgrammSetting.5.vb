' Connects the location and PV-module selection controls to this settings form, fills the
' bill-of-materials comboboxes from a settings object, and handles folder pickers and dependent
' enable states. Supplier lists, module lists and module filters are not loaded here: each request
' from a child control is re-raised as one of the form's own events, with any callback delegate
' passed through unchanged, so a handler outside the form can supply the data. Choosing a module
' opens FrmAuswahlModul modally. After a module change, every IReloadable control in the form tree
' is reloaded.
Option Explicit On
Option Infer Off

Partial Public Class FrmProgrammSetting
    Inherits FrmBase

#Region "Events"

    Private Sub userStandortAuswahl_LieferantChanged(ByVal sender As Object, ByVal kompletteID As String, ByVal land As String, ByVal p_lieferant As Galnelio.Standort.Typ.Lieferant)
        ' Ignores the event arguments kompletteID and p_lieferant and rebuilds
        ' m_StandortKompletteID from whatever is currently selected in comboOrt and
        ' comboLieferant.
        m_StandortKompletteID = m_ermitteleStandortKompletteID(CType(Me.userStandortAuswahl.comboOrt.SelectedItem, Galnelio.Controls.ComboBoxItemListe).ID, CType(Me.userStandortAuswahl.comboLieferant.SelectedItem, Galnelio.Standort.Typ.Lieferant))
    End Sub


    Private Sub userStandortAuswahl1_OrtChanged(ByVal sender As Object, ByVal kompletteStandortID As String, ByVal land As String, ByVal p_func As Galnelio.Controls.UserStandortAuswahl.delegateFillLieferanten)
        ' Re-raised with Me as sender, and the fill delegate p_func goes through unchanged for the
        ' form's listener to use.
        RaiseEvent HoleLieferantVonStandort(Me, kompletteStandortID, p_func)
    End Sub


    Private Sub userStandortAuswahl1_HoleLieferantVonStandort(ByVal sender As Object, ByVal p_kompletteID As String, ByVal p_func As Galnelio.Controls.UserStandortAuswahl.delegateFillLieferanten)
        ' Ends in the same form event as the OrtChanged handler, so both paths reach one listener.
        RaiseEvent HoleLieferantVonStandort(Me, p_kompletteID, p_func)
    End Sub

#End Region

#Region "Methoden"

    Private Sub writeValuesStueklisteSettings(ByVal p_steucklisteSettings As Galnelio.Settings)
        ' The comboboxes are initialised before any index is set. This also runs when the settings
        ' object is Nothing, leaving the comboboxes in their initial state.
        Call initComboboxenStueckliste()
        ' Starting at -1, the same value FindStringExact returns for no match, makes a Nothing
        ' MaterialMaterialverbund fall back to index 0 just like an unknown string. For example, a
        ' stored value missing from the list gives -1 and selects the first entry.
        Dim answer As Integer = -1
        If Not p_steucklisteSettings Is Nothing Then
            If Not p_steucklisteSettings.MaterialMaterialverbund Is Nothing Then
                answer = Me.cobMaterialMaterialverbund.FindStringExact(p_steucklisteSettings.MaterialMaterialverbund)
            End If
            If answer = -1 Then
                Me.cobMaterialMaterialverbund.SelectedIndex = 0
            Else
                Me.cobMaterialMaterialverbund.SelectedIndex = answer
            End If
            ' The remaining materials each go to fillComboboxAndSelectKey with their own setting
            ' value.
            fillComboboxAndSelectKey(Me.cobMaterialFlashing, p_steucklisteSettings.MaterialFlashing)
            fillComboboxAndSelectKey(Me.cobMaterialPVM_ARTIKEL_OR_BESCRIPTION, p_steucklisteSettings.MaterialPVM_ARTIKEL_OR_BESCRIPTION)
            fillComboboxAndSelectKey(Me.cobMaterialMittenklemmen, p_steucklisteSettings.MaterialMittenclips)
            fillComboboxAndSelectKey(Me.cobMaterialEndklemmen, p_steucklisteSettings.MaterialEndclips)
            fillComboboxAndSelectKey(Me.cobMaterialRohre, p_steucklisteSettings.Rohr)
            fillComboboxAndSelectKey(Me.cobMaterialEndkappen, p_steucklisteSettings.MaterialKappen)
            ' These two checkboxes are hidden only when a settings object is passed. With Nothing,
            ' their visibility is left as it was.
            Me.cbMaterialFundamente.Visible = False
            Me.cbMaterialBallastierung.Visible = False
        End If
    End Sub

#End Region

#Region "Attribute"
#End Region


    Private Sub cbDachzeichnungWartungGangYAktiv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The Y offset and Y width boxes can be edited only while the Y maintenance aisle is
        ' checked.
        If cbDachzeichnungWartungGangYAktiv.Checked Then
            tbDachzeichnungWartungsgangYAbstandBeginnenNach_m.Enabled = True
            tbDachzeichnungWartungsgangBreiteY_m.Enabled = True
        Else
            tbDachzeichnungWartungsgangYAbstandBeginnenNach_m.Enabled = False
            tbDachzeichnungWartungsgangBreiteY_m.Enabled = False
        End If

    End Sub

    Private Sub cbDachzeichnungWartungGangXAktiv_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Same rule as for the Y aisle, applied to the X offset and X width boxes.
        If cbDachzeichnungWartungGangXAktiv.Checked Then
            tbDachzeichnungWartungsgangXAbstandBeginnenNach_m.Enabled = True
            tbDachzeichnungWartungsgangBreiteX_m.Enabled = True
        Else
            tbDachzeichnungWartungsgangXAbstandBeginnenNach_m.Enabled = False

            tbDachzeichnungWartungsgangBreiteX_m.Enabled = False
        End If
    End Sub

    Private Sub buPfadauswahlzuProjektdateien_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myFolderDialog As New FolderBrowserDialog()
        ' The dialog opens at the stored application path, not at the text currently in
        ' tbPfadProjektdateien.
        myFolderDialog.SelectedPath = ModPVscout.g_SettingsApplication.PfadProjektdateien
        ' On Cancel the text box keeps its current value.
        If myFolderDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
        Try
            ' An empty selection leaves the text box unchanged. Only the text box is updated here,
            ' not g_SettingsApplication.
            If Not String.IsNullOrEmpty(myFolderDialog.SelectedPath) Then
                tbPfadProjektdateien.Text = myFolderDialog.SelectedPath
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Click Eregnis auf den Button zur Auswahl des Ordners, in welchem Stuecklisten exportiert werden können. 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buPfadauswahlzuStuecklistenexporten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim myFolderDialog As New FolderBrowserDialog()
        ' The dialog opens at the stored export path, not at the text currently in
        ' tbPfadStuecklistenexport.
        myFolderDialog.SelectedPath = ModPVscout.g_SettingsApplication.PfadStuecklistenexport
        ' On Cancel the text box keeps its current value.
        If myFolderDialog.ShowDialog() <> Windows.Forms.DialogResult.OK Then Return
        Try
            ' Only the text box receives the chosen folder. The application setting is not written
            ' here.
            If Not String.IsNullOrEmpty(myFolderDialog.SelectedPath) Then
                tbPfadStuecklistenexport.Text = myFolderDialog.SelectedPath
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub buAktuellesPVM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim frm As FrmAuswahlModul
        Dim list As List(Of Galnelio.Artikel.PVModul)

        frm = New FrmAuswahlModul(Me, False)
        ' The module list comes from the database on every click.
        list = ModPVscout.getPVModulDatabase()

        Call ModPVscout.initModulHersteller(frm.cobModulHersteller)
        ' ToList hands the control a new list, so the fetched list itself is not the one the
        ' control holds.
        Call frm.userAuswahlModul.setData(frm.cobModulHersteller.SelectedItem, list.ToList())
        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then

            ' The result of GetData is applied only when the dialog closes with OK.
            Call setAktuellesPVModul(frm.GetData)
        End If
        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        frm.Dispose()

    End Sub


    ''' <summary>
    ''' Call von UserAuswahlModul.
    ''' Auswahl hat sich geändert, wir den wieder aktuell gesetzt, z.B. nach einer Filterung der Module.
    ''' </summary>
    ''' <param name="sender">UserAuswahlModul</param>
    ''' <param name="p_PVModul">Der Ausgewählte PVModul.</param>
    Public Sub userAuswahlModultyp_IndexChanged(ByVal sender As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)
        ' Only calls from FrmAuswahlModul are forwarded. Any other sender is ignored.
        If TypeOf sender Is FrmAuswahlModul Then
            RaiseEvent PVModulChangedDatenVonGui(sender, p_PVModul)
        End If
    End Sub


    Public Sub userAuswahlModultyp_Changed(ByVal sender As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)
        If TypeOf sender Is FrmAuswahlModul Then
            RaiseEvent LesePVModulDatenVonGui(sender, p_PVModul)
        End If

        ' Runs for every sender, not only FrmAuswahlModul, reloading all IReloadable controls of
        ' this form.
        Call resetMainFrame(Me.Controls)
    End Sub


    ''' <summary>
    ''' Bietet die Möglichkeit durch rekursieves Durch-Iterieren eines Elternelementes durch alle Controls,
    ''' die über das Interface IReloadable verfügen, die Öffnung des Dialogs ohne zuvor gefüllte Listen
    ''' abzufangen und neu zu laden.
    ''' </summary>
    ''' <param name="p_ctrl">Die Controlcollection, die durchlaufen soll.</param>
    ''' <remarks></remarks>
    Private Sub resetMainFrame(ByVal p_ctrl As System.Windows.Forms.Control.ControlCollection)
        Try
            ' Every control is searched for children, so an IReloadable inside a plain
            ' container such as a Panel is reached as well.
            For Each ctrl As Control In p_ctrl

                If TypeOf ctrl Is Galnelio.Controls.IReloadable Then
                    If Not ctrl Is Nothing Then

                        ' ReloadMe is called on the control itself before its children are
                        ' visited.
                        DirectCast(ctrl, Galnelio.Controls.IReloadable).ReloadMe()
                    End If

                End If

                ' The recursion goes as deep as the controls are nested.
                If ctrl.Controls.Count > 0 Then
                    Call resetMainFrame(ctrl.Controls)
                End If
            Next
        Catch ex As Exception
            ' The first exception ends the whole walk, so controls not yet visited are not
            ' reloaded. Only the base exception's message is shown.
            MessageBox.Show(String.Concat("Es ist ein Fehler aufgetreten (", ex.GetBaseException().Message))
        End Try
    End Sub

    Public Sub userAuswahlModultyp_PVFilterWertAusProjektHolen(ByVal sender As Object, ByVal p_func As GUI.PVGenerator.UserFilterPVModule.schreibeWerte)
        ' Only UserFilterPVModule senders reach the form's listener. The p_func callback is passed
        ' on unchanged.
        If TypeOf sender Is GUI.PVGenerator.UserFilterPVModule Then
            RaiseEvent LesePVModuleFilterVonProjektProgrammSettings(sender, p_func)
        End If
    End Sub

    ''' <summary>
    ''' Anforderung vom UserFilterPVModul zum Füllen.
    ''' </summary>
    ''' <param name="p_Filter">Kriterien nach denen gefiltert werden soll.</param>
    Public Sub userAuswahlModultyp_WerteHolen(ByVal sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule, ByVal func As UserAuswahlModul.schreibeWerte)
        ' The filter criteria and the write callback func are forwarded only when the sender is a
        ' UserFilterPVModule.
        If TypeOf sender Is GUI.PVGenerator.UserFilterPVModule Then
            RaiseEvent SchreibePVModuleAufGui(sender, p_Filter, func)
        End If
    End Sub

    ''' <summary>
    ''' Es wurde ein Item eines PVModules ausgewählt.
    ''' </summary>
    ''' <param name="func"></param>
    Public Sub userAuswahlModultyp_SelektierePVModulAufGui(ByVal sender As Object, ByVal func As UserAuswahlModul.selektierePVModul)
        ' The selection callback is forwarded only for UserFilterPVModule senders.
        If TypeOf sender Is GUI.PVGenerator.UserFilterPVModule Then
            RaiseEvent SelektierePVModulAufGui(sender, func)
        End If
    End Sub


    Public Sub userAuswahlModultyp_speicherPVModuleFilterInProjekt(ByVal sender As Object, ByVal p_Filter As Galnelio.PVGenerator.FilterPVModule)
        ' The filter is handed on for storage only when the sender is a UserFilterPVModule.
        ' Nothing is saved in this form.
        If TypeOf sender Is GUI.PVGenerator.UserFilterPVModule Then
            RaiseEvent speicherPVModuleFilterInProjekt(sender, p_Filter)
        End If
    End Sub

    Private Sub cbBenutzeUserAuslegungsverhaeltnis_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Both percent bounds follow the checkbox together, so the range can only be edited as a
        ' pair.
        Me.tbAuslegungsverhaeltnisVon_Prozent.Enabled = Me.cbBenutzeUserAuslegungsverhaeltnis.Checked
        Me.tbAuslegungsverhaeltnisBis_Prozent.Enabled = Me.cbBenutzeUserAuslegungsverhaeltnis.Checked

    End Sub
End Class
