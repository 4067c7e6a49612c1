' Handles user input for the storage-system filter view. Buttons open or hide the filter panel,
' apply the filter or start the battery calculation. Checkbox handlers copy each visible option
' onto its matching filter checkbox. Label handlers only flip a visible checkbox, so the change
' travels on through that checkbox's own CheckedChanged handler. The context menu sets the checked
' state of each row in the results list through one shared per-item method.
Imports Galnelio.Datenbank.MySql
Imports Galnelio.PVSpeicher

Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

#Region " Formular Ereignisse "

    ''' <summary>
    ''' Passes True to the shared toggle routine, so this button only selects and has no deselect
    ''' counterpart here.
    ''' </summary>
    Private Sub btn_AuswahlAlle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.toggleCheckedPVSpeicher(True)

    End Sub

    Private Sub btn_AkkuBerechnen_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        starteAkkuBerechnung()

    End Sub


    Private Sub btn_FilterAnwenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.filterNachPVSpeicherfilterAufGUI()
    End Sub


    ''' <summary>
    ''' The button caption decides the branch: with a caption the filter panel is opened, otherwise
    ''' FilterAusblenden closes it.
    ''' </summary>
    Private Sub btn_FilterAnpassen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.btn_FilterAnpassen.Text <> "" Then
            ' Panel1 is expanded before SplitterDistance is set to 260; 260 here and 50 in
            ' FilterAusblenden are the open and closed splitter positions.
            Me.DainmaicSplitContainer.Panel1Collapsed = False
            Me.DainmaicSplitContainer.SplitterDistance = 260
            ' The result list gets True and the filter list gets False, so the two lists are put
            ' into opposite states while the filter is edited; between the two calls the status
            ' line is refreshed from MeinStatus.
            Call ListView_DeaktivereFilterElemente(Me.ListView_Ergebniss, True)
            Call SetFilterStat(Me.Lbl_StatusZeile, MeinStatus)
            Call ListView_DeaktivereFilterElemente(Me.ListView_Filter, False)
            Me.btn_FilterAnpassen.Text = ""
        Else
            FilterAusblenden()
        End If

    End Sub

#End Region

#Region " Filter "

    ''' <summary>
    ''' Reverses the opening branch of btn_FilterAnpassen_Click: Panel1 collapses, the splitter
    ''' returns to 50 and the result list gets False, undoing the True passed on opening; the filter
    ''' list is not called here.
    ''' </summary>
    Private Sub FilterAusblenden()

        Me.DainmaicSplitContainer.Panel1Collapsed = True
        Me.DainmaicSplitContainer.SplitterDistance = 50

        Call ListView_DeaktivereFilterElemente(Me.ListView_Ergebniss, False)

        Me.btn_FilterAnpassen.Text = ""

    End Sub

#End Region

#Region " ChecklistBox Handling "

    ''' <summary>
    ''' Mirrors the manufacturer option onto the type/manufacturer filter and shows its state by
    ''' colour: Window background when active, Control background when inactive.
    ''' </summary>
    Private Sub cbHerstellerPVSpeicher_CheckedChanged(ByVal p_sender As System.Object, ByVal e As System.EventArgs)
        Me.cbTypHerstellerFilter.Checked = Me.cbHerstellerPVSpeicher.Checked
        If Me.cbTypHerstellerFilter.Checked Then
            Me.cbTypHerstellerFilter.BackColor = SystemColors.Window
        Else
            Me.cbTypHerstellerFilter.BackColor = SystemColors.Control
        End If
    End Sub

    Private Sub chk_ACDC_System_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Me.cb_ACSystem.Checked = Me.chk_ACDC_System.Checked
    End Sub
    Private Sub chk_Foerderfaehig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.cb_Foerderfaehig.Checked = Me.chk_Foerderfaehig.Checked
    End Sub

    Private Sub chk_Netzparallel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.cbNetzparallel.Checked = Me.chk_Netzparallel.Checked
    End Sub

    Private Sub cbAktuell_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.cbPVSpeicherAktuell.Checked = Me.cbAktuell.Checked
    End Sub

    Private Sub chk_MaxZyklen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.cb_MaxZyklen.Checked = Me.chk_MaxZyklen.Checked


    End Sub

    ''' <summary>
    ''' One visible option drives two filter checkboxes, total capacity and usable capacity, so both
    ''' always switch together.
    ''' </summary>
    Private Sub chk_PVSpeicherKapazitaet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.cbPVSpeicherKapazitaet.Checked = Me.chk_PVSpeicherKapazitaet.Checked
        Me.cbPVSpeicherNutzkapacitaet.Checked = Me.chk_PVSpeicherKapazitaet.Checked

    End Sub

    ''' <summary>
    ''' When switched on and saved filters exist, the first name (index 0) is selected through
    ''' SetFilterName. With no saved-filter object, an empty name list, or when switched off, only
    ''' cbArtdesFilters changes and the current filter name stays as it was.
    ''' </summary>
    Private Sub chk_VorhandenenFilterVerwenden_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.cbArtdesFilters.Checked = Me.chk_VorhandenenFilterVerwenden.Checked

        Dim MyFilterName As String = String.Empty

        If Me.cbArtdesFilters.Checked = True Then

            If Me.m_GespeicherteFilter IsNot Nothing Then
                If m_GespeicherteFilter.getNamen.Count > 0 Then
                    MyFilterName = m_GespeicherteFilter.getNamen(0)
                    SetFilterName(MyFilterName, True)
                Else

                End If
            Else

            End If
        Else
        End If


    End Sub

#End Region
#Region " Label Handling "


    ''' <summary>
    ''' Toggles the checkbox rather than the filter directly; the new value then reaches cb_ACSystem
    ''' through chk_ACDC_System_CheckedChanged, keeping label and checkbox clicks on one path.
    ''' </summary>
    Private Sub lbl_ACDC_System_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.chk_ACDC_System.Checked = Not Me.chk_ACDC_System.Checked
    End Sub

    Private Sub lbl_Foerderfaehig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.chk_Foerderfaehig.Checked = Not Me.chk_Foerderfaehig.Checked
    End Sub

    Private Sub lbl_Netzparallel_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.chk_Netzparallel.Checked = Not Me.chk_Netzparallel.Checked
    End Sub

    Private Sub labAktuell_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.cbAktuell.Checked = Not Me.cbAktuell.Checked
    End Sub

    Private Sub lbl_MaxZyklen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.chk_MaxZyklen.Checked = Not Me.chk_MaxZyklen.Checked
    End Sub

    Private Sub lbl_PVSpeicherKapazitaet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.chk_PVSpeicherKapazitaet.Checked = Not Me.chk_PVSpeicherKapazitaet.Checked
    End Sub

    Private Sub lbl_ArtdesFilters_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.chk_VorhandenenFilterVerwenden.Checked = Not Me.chk_VorhandenenFilterVerwenden.Checked
    End Sub
#End Region

#Region " Kontext Menü "
    ''' <summary>
    ''' Routes each row through AktualisiereDataGridItem instead of setting Checked directly, so any
    ''' per-item work in that method runs for every row.
    ''' </summary>
    Private Sub AlleAuswaehlenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        For Each ThisItem As ListViewItem In Me.DataGridResults.Items
            Me.AktualisiereDataGridItem(ThisItem, True)
        Next

    End Sub

    Private Sub KeinenAuswaehlenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For Each ThisItem As ListViewItem In Me.DataGridResults.Items
            Me.AktualisiereDataGridItem(ThisItem, False)
        Next
    End Sub

    ''' <summary>
    ''' Each row is inverted from its own current state, e.g. rows checked, unchecked, checked
    ''' become unchecked, checked, unchecked.
    ''' </summary>
    Private Sub AuswahlUmkehrenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        For Each ThisItem As ListViewItem In Me.DataGridResults.Items
            Me.AktualisiereDataGridItem(ThisItem, Not ThisItem.Checked)
        Next
    End Sub

#End Region

End Class
End Namespace
