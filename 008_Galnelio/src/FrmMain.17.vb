' Builds the main window's update menu from online checks, builds the tab and sub-navigation
' structure from the company settings, relays navigation and history events, and handles the
' project open and save menu commands. The update check collects three flags, adds one menu entry
' per available kind, and offers to start all of them together. buildNavigation sends each
' configured menu point through addNavigationsItem, which fills the navigation controls and
' records grouped items in m_wizardTable. The open commands first call AnfrageSpeichern and load
' only when that call does not report an abort.
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Berechnung
Imports Galnelio.CAD
Imports Galnelio.Controls
Imports Galnelio.Controls.Menue
Imports Galnelio.Controls.Navigation
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.GUI
Imports Galnelio.Forms
Imports Galnelio.Licensing
Imports Galnelio.Lizenz
Imports Galnelio.Navigation
Imports Galnelio.PVPlan.GUI
Imports Galnelio.Serialisation
Imports Galnelio.Web
Imports Galnelio.WetterdatenSynthese
Imports SolarWorkSpace.Projekt

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The version object and location counter start empty and are handed to the online checks; the
    ''' values they hold afterwards supply the menu texts, the Tag and the combined update call.
    ''' Existing drop-down items are cleared only in the no-update branch.
    ''' </summary>
    Public Sub prepareMenueBarNewUpdates(ByVal p_MenuStrip As Galnelio.Controls.MenuStrip)
        Dim hasNewProgramm As Boolean
        Dim hasNewStandortOnline As Boolean
        Dim hasNewDatenbank As Boolean
        Dim newProgrammVersion As System.Version
        Dim anzahlNeueStandorte As Integer

        newProgrammVersion = New System.Version
        anzahlNeueStandorte = 0
        hasNewProgramm = ModOnline.istNeueProgrammVersionImInternet(newProgrammVersion)
        hasNewDatenbank = My.Settings.hasNewDatenbank
        hasNewStandortOnline = ModOnline.sindNeueStandorteImInternet(anzahlNeueStandorte)

        If hasNewProgramm Or hasNewDatenbank Or hasNewStandortOnline Then

            If hasNewProgramm Then
                Dim miUpdateProgramm As New ToolStripMenuItem
                miUpdateProgramm.Font = New System.Drawing.Font(p_MenuStrip.Font.FontFamily, p_MenuStrip.Font.Size, FontStyle.Regular)
                miUpdateProgramm.Name = "miUpdateProgramm"
                miUpdateProgramm.Text = String.Format(Global.PVscout.Sprache.Sprache.getText("InternetUpdateProgramm"), Application.ProductVersion, newProgrammVersion.ToString)
                ' The Tag carries the offered version so that miUpdateProgramm_Click can pass it
                ' back to InternetUpdateStarten without repeating the online check.
                miUpdateProgramm.Tag = newProgrammVersion.ToString
                AddHandler miUpdateProgramm.Click, AddressOf miUpdateProgramm_Click
                Me.miUpdate.DropDownItems.AddRange(New ToolStripItem() {miUpdateProgramm})
            End If

            If hasNewDatenbank Then
                Dim miUpdateDatenbank As New ToolStripMenuItem
                miUpdateDatenbank.Font = New System.Drawing.Font(p_MenuStrip.Font.FontFamily, p_MenuStrip.Font.Size, FontStyle.Regular)
                miUpdateDatenbank.Name = "miUpdateDaten"
                miUpdateDatenbank.Text = Global.PVscout.Sprache.Sprache.getText("InternetUpdateDatenbank")
                AddHandler miUpdateDatenbank.Click, AddressOf miUpdateDatenbank_Click
                Me.miUpdate.DropDownItems.AddRange(New ToolStripItem() {miUpdateDatenbank})
            End If

            If hasNewStandortOnline Then
                Dim miUpdateStandorte As New ToolStripMenuItem
                miUpdateStandorte.Font = New System.Drawing.Font(p_MenuStrip.Font.FontFamily, p_MenuStrip.Font.Size, FontStyle.Regular)
                miUpdateStandorte.Name = "miUpdateDaten"
                miUpdateStandorte.Text = String.Format(Global.PVscout.Sprache.Sprache.getText("hasNewStandortOnline"), anzahlNeueStandorte)
                AddHandler miUpdateStandorte.Click, AddressOf miUpdateStandorte_Click
                Me.miUpdate.DropDownItems.AddRange(New ToolStripItem() {miUpdateStandorte})
            End If

            ' The update menu is shown as soon as at least one kind of update was found.
            Me.miUpdate.Visible = True

            ' Yes starts one combined update with all three flags and the found version. No leaves
            ' the individual menu entries for a later manual start.
            If ModMsgBox.MsgBox(Global.PVscout.Sprache.Sprache.getText("InternetUpdateRessourceAktualisieren"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Global.PVscout.Sprache.Sprache.getText("InternetUpdate"), 3, 9999, 0) = MsgBoxResult.Yes Then
                ModPVscout.InternetUpdateStarten(Me, hasNewProgramm, newProgrammVersion.ToString, hasNewDatenbank, hasNewStandortOnline)
            End If
        Else
            ' With no update available, the entries from an earlier run are removed and the menu
            ' is hidden.
            Me.miUpdate.DropDownItems.Clear()
            Me.miUpdate.Visible = False
        End If
    End Sub

    Public Sub miUpdateProgramm_Click(ByVal p_sender As Object, ByVal p_e As EventArgs)

        ' The sender must be the program entry built above, because its Tag holds the version
        ' string to install.
        ModPVscout.InternetUpdateStarten(Me, True, CStr(CType(p_sender, ToolStripMenuItem).Tag), False, False)

    End Sub

    Public Sub miUpdateDatenbank_Click(ByVal p_sender As Object, ByVal p_e As EventArgs)

        ' Starts only the database update; the version string is empty because no program update
        ' is requested.
        ModPVscout.InternetUpdateStarten(Me, False, "", True, False)

    End Sub

    Public Sub miUpdateStandorte_Click(ByVal p_sender As Object, ByVal p_e As EventArgs)

        ModPVscout.InternetUpdateStarten(Me, False, "", False, True)

    End Sub

    Private Sub buildNavigation()
        ' Null entries are skipped. An entry with neither group nor parent becomes a top-level
        ' tab, an entry with a parent becomes a second-level item, and an entry with only a group
        ' becomes a first-level sub item. Example: groupName Nothing with parent "X" goes to the
        ' second branch and passes Nothing, which VB compares equal to "", so it ends up as a tab
        ' and the parent is ignored.
        For Each NavigationsItem As FirmenEinstellungen.NavigationsItem In m_FirmenEinstellungen.menuePunkte
            If Not NavigationsItem Is Nothing Then
                If (NavigationsItem.groupName Is Nothing OrElse NavigationsItem.groupName.Equals(String.Empty)) AndAlso (NavigationsItem.parentNameSecondLevelCtrl Is Nothing OrElse NavigationsItem.parentNameSecondLevelCtrl.Equals(String.Empty)) Then
                    Me.addNavigationsItem(NavigationsItem.ctrlTextKey, NavigationsItem.ctrlName, NavigationsItem.isDialog, "", "")
                Else
                    If Not NavigationsItem.parentNameSecondLevelCtrl Is Nothing AndAlso Not NavigationsItem.parentNameSecondLevelCtrl.Equals(String.Empty) Then
                        Me.addNavigationsItem(NavigationsItem.ctrlTextKey, NavigationsItem.ctrlName, NavigationsItem.isDialog, NavigationsItem.groupName, NavigationsItem.parentNameSecondLevelCtrl)
                    Else
                        Me.addNavigationsItem(NavigationsItem.ctrlTextKey, NavigationsItem.ctrlName, NavigationsItem.isDialog, NavigationsItem.groupName, "")
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' A tab entry also creates a sub-navigation group named after its ctrlName. Later grouped
    ''' items find that group through IndexOfUserSubNavItemGroup, so each tab must come before its
    ''' grouped items in menuePunkte. Otherwise posGroup is -1 and the item is not added.
    ''' </summary>
    Private Sub addNavigationsItem(ByVal p_ctrlTextKey As String, ByVal p_ctrlName As String, ByVal p_isDialog As Boolean, Optional ByVal p_groupName As String = "", Optional ByVal p_parentNameSecondLevelCtrl As String = "")

        If m_wizardTable Is Nothing Then
            m_wizardTable = New List(Of String())
        End If
        If p_groupName = "" Then
            Me.navRegisterkarten.AddRegisterkarte(p_ctrlTextKey, p_ctrlName)
            Me.navUserSubNavContainer.AddUserSubNavItemGroup(New UserSubNavItemGroup(p_ctrlName))
        Else
            Dim posGroup As Integer = Me.navUserSubNavContainer.IndexOfUserSubNavItemGroup(p_groupName)

            If posGroup <> -1 Then
                If p_parentNameSecondLevelCtrl = "" Then
                    Me.navUserSubNavContainer.GetUserSubNavItemGroup(posGroup).AddUserSubNavItem(p_ctrlTextKey, p_ctrlName)
                    ' Each wizard row holds the text key, the control name, isDialog as "True" or
                    ' "False", and the group. Second-level rows add the parent's userControlName
                    ' as a fifth element.
                    m_wizardTable.Add(New String() {p_ctrlTextKey, p_ctrlName, p_isDialog.ToString(), p_groupName})
                Else
                    Me.navUserSubNavContainer.GetUserSubNavItemGroup(posGroup).AddUserSubNavItemSecondLevel(p_ctrlTextKey, p_ctrlName, p_parentNameSecondLevelCtrl, p_isDialog)
                    ' The parent item must already be in this group, because its userControlName
                    ' is read right after the second-level item is added.
                    m_wizardTable.Add(New String() {p_ctrlTextKey, p_ctrlName, p_isDialog.ToString(), p_groupName, DirectCast(Me.navUserSubNavContainer.GetUserSubNavItemGroup(posGroup).getUserSubNavItem(p_parentNameSecondLevelCtrl), UserSubNavItem).userControlName})
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Both history methods only forward the show flag to the history control.
    ''' </summary>
    Public Sub doHistoryPre(ByVal show As Boolean)
        Me.subNavUserSubNavHistory.doHistoryPre(show)
    End Sub

    Public Sub doHistoryNext(ByVal show As Boolean)
        Me.subNavUserSubNavHistory.doHistoryNext(show)
    End Sub

    ''' <summary>
    ''' The status text comes from the selected key; the project name is appended only when a
    ''' project is open and the control asks for it. The page switch happens after the text and
    ''' event, so handlers of SelectedIDChanged run before the new page is shown.
    ''' </summary>
    Private Sub navRegisterkarten_SelectedIDChangedUserMainFrame(ByVal selectedID As String, ByVal p_selectedKey As String, ByVal ctrl As Galnelio.Navigation.IControlUserMainFrame)
        Me.pnlBuild.Refresh()
        RaiseEvent SelectedIDChanged(Me, selectedID)
        Me.sINavigationsBereich.Text = Global.PVscout.Sprache.Sprache.getText(p_selectedKey)
        If Not ModPVscout.aktuellesProjekt Is Nothing AndAlso ModPVscout.istProjektGeoeffnet AndAlso ctrl.zeigeProjektNamen Then
            Me.sINavigationsBereich.Text &= " - " & ModPVscout.aktuellesProjekt.Projektdaten.Projektname
        End If
        Me.gotoPage(selectedID)
        ' Double-buffered painting is switched on before the full refresh, so the whole form
        ' repaints with less flicker after the page change.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer, True)
        Me.Refresh()
    End Sub

    Private Sub navRegisterkarten_SelectedIDChangedRegisterkarten(ByVal sender As Object, ByVal selectedText As System.String)
        ' A tab click shows its area through the sub-navigation container, passing False as the
        ' third argument.
        Me.ZeigeBereichVonRegisterkarteAus(Me.navUserSubNavContainer, selectedText, False)
    End Sub

    Private Sub doHistoryNext_UserSubNavHistory(ByVal sender As System.Windows.Forms.Control)

        ' The history step is raised only when doResetControlBuffer(False) returns True; otherwise
        ' the step is dropped.
        If Me.doResetControlBuffer(False) Then

            RaiseEvent DoHistoryNextFrmMain(sender)
        End If

    End Sub
    Private Sub doHistoryPre_UserSubNavHistory(ByVal sender As System.Windows.Forms.Control)

        If Me.doResetControlBuffer(False) Then
            RaiseEvent DoHistoryPreFrmMain(sender)

        End If

    End Sub

    ''' <summary>
    ''' Returns True when nothing is selected, when the selection is not an IControlUserMainFrame,
    ''' or for the roof drawing control when the caller asks to skip its check. Otherwise the
    ''' control's allowToNavigate decides, and a refusal beeps.
    ''' </summary>
    Public Function isCurrentControlAllowToNavigate(ByVal p_pruefungBeiDzUnternavAuslassen As Boolean) As Boolean
        If Me.navUserMainFrameUserContainer.SelectedElement Is Nothing Then
            Return True
        End If

        If Not TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is IControlUserMainFrame Then
            Return True
        End If

        If TypeOf Me.navUserMainFrameUserContainer.SelectedElement Is GUI.PVGenerator.UserDachZeichnung Then
            If p_pruefungBeiDzUnternavAuslassen Then
                Return True
            End If
        End If

        Dim ctrlUMF As IControlUserMainFrame = DirectCast(Me.navUserMainFrameUserContainer.SelectedElement, IControlUserMainFrame)
        If ctrlUMF.allowToNavigate() Then
            Return True
        End If

        System.Media.SystemSounds.Beep.Play()
        Return False
    End Function


    ''' <summary>
    ''' Activation errors are caught and only written to the console, so callers cannot tell whether
    ''' the page changed.
    ''' </summary>
    Public Sub gotoID(ByVal str As String, ByVal p_VonHistory As Boolean)
        Try
            Me.navUserSubNavContainer.Aktivate(str, p_VonHistory)
        Catch ex As Exception
            Console.WriteLine("Failure: gotoId")
        End Try
    End Sub

    Private Sub mIDateiProjektSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' saveMainFrame is handed over as the callback that stores the window's state into the
        ' project.
        ModPVscout.SaveProject(AddressOf Me.saveMainFrame, True)
    End Sub

    Private Sub mIProjektVerlaufDateiProjektOpem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The sender must be a ToolStripMenuItemProjektverlauf, since the project path is read
        ' from its Tag (LoadProjektVerlauf puts the full path there).
        Dim currentSelectedMenuItem As ToolStripMenuItemProjektverlauf = TryCast(sender, ToolStripMenuItemProjektverlauf)
        ' AnfrageSpeichern returns True on abort, so the path from the Tag is loaded only when the
        ' save prompt was not cancelled.
        If Not Me.AnfrageSpeichern() Then
            ModPVscout.LoadProject(CStr(currentSelectedMenuItem.Tag), False)
        End If
    End Sub

    Private Sub mIDateiSpeichernUnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ModPVscout.SaveProjectAs(AddressOf Me.saveMainFrame)
    End Sub

    Private Sub miDateiProjektOeffnenPVscout_click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The project dialog opens only if the pending-changes prompt was not cancelled.
        If Not Me.AnfrageSpeichern() Then

            ModPVscout.OpenProject()

        End If
    End Sub

    ''' <summary>
    ''' The flag starts as False, so with no handler attached this returns False and the open
    ''' commands go ahead.
    ''' </summary>
    Private Function AnfrageSpeichern() As Boolean
        Dim isAborted As Boolean = False
        ' The handler (ModPVscout.SaveProjektAktuelitaet) asks whether to save the open project;
        ' Cancel sets isAborted.
        RaiseEvent pruefeProjektAufAktualitaet(Me, New saveAktivePanel(AddressOf Me.saveMainFrame), isAborted)
        Return isAborted
    End Function

End Class
