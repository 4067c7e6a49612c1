' Handles the main form's menu and navigation actions: creating a new project, opening help links
' and the about window, and forwarding status monitor events to PVNaviPnlMainControl. Creating a
' project is a fixed sequence. It dispatches the preparing state, saves pending changes, switches
' navigation, builds the project and translates the form. It then raises neuesProjektAnlegen,
' clears sub-navigation selections, reinitialises controls and resets the status bar. The status
' handlers hold no state of their own and only pass each call on to the navigation panel.
Imports LANDANEX.Strings
Imports LANDANEX
Imports Galnelio.Translation

Partial Public Class FrmMain
    Inherits System.Windows.Forms.Form

    Private Function NeuesProjektAnlegenAufFrmMain() As Object

        Dim retVal2

        ModApplication.dispatchApplicationStates(ApplicationState.preparingNewCreateNewProject)

        'Speichern, wenn am Projekt was geändert wurde
        If myProject.oPV.functAccessor.needsSave Then
            ' Pending changes are saved before createNewProject replaces the current project, so
            ' they are not lost.
            myProject.oPV.functAccessor.doSave(False)
        End If

        'Cursor auf Datenbank Ansicht schalten 
        Me.btNaviProjektwahl.PerformClick()
        Me.wechsleZuButtonProjectRadSteuernachVorlage()

        createNewProject(Me.PVNaviPnlMainControl, Me.USNaProjekt)

        Me.PVNaviPnlMainControl.wechsleZuButtonProjektDrehSteuern()

        Translator.translateAll(Me)


        RaiseEvent neuesProjektAnlegen(Me)
        ' The CType throws InvalidCastException if USNaProjekt is not a UserSubNav. The loops
        ' deselect every item in every group.
        For Each usng As Galnelio.Controls.Navigation.UserSubNavItemGroup In CType(Me.USNaProjekt, Galnelio.Controls.Navigation.UserSubNav).UserSubNavItemGroups
            For Each uSni As Galnelio.Controls.Navigation.UserSubNavItem In usng.ItemList
                uSni.Selected = False
            Next
        Next


        'bestehende Einsteuerung aufheben
        Me.PVNaviPnlMainControl.ReinitialiseControls()

        ' Cleared after ReinitialiseControls, so the form counts as uninitialised for the new
        ' project.
        mFrmMainInitialized = False


        setzeStatusLeiste_PVGeneratorinfos(-1, -1, False)

        resetStat(Me, ST_GERAEDE)
        ' Second call to the same switch, made after reinitialising, so the final button state
        ' does not depend on what ReinitialiseControls left behind.
        Me.PVNaviPnlMainControl.wechsleZuButtonProjektDrehSteuern()
        ' Always returns Nothing.
        Return Nothing
    End Function

    Private Sub mIHilfeLinksPVscoutInternetseite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call openURLInDefaultBrowser("https://www.produktseite.example/")
    End Sub

    Private Sub miHilfeSupportTeamViewer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call openURLInDefaultBrowser(getDownloadURL() & "TeamViewerQS.exe")
    End Sub

    Private Sub mIHilfeLinksWebShop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)


        ' Only the key "DE" selects the German link. Every other key falls back to the English
        ' one.
        If LBezeichnung.getLanguageKey(actualLanguageKey) = "DE" Then

            openURLInDefaultBrowser(URL_AKTIVIERUNG_LANDANEX_DE)

        Else

            openURLInDefaultBrowser(URL_AKTIVIERUNG_LANDANEX_EN)
        End If
    End Sub

    Private Sub mIHilfeInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Each click opens a new non-modal window. Show does not block, and BringToFront raises
        ' the window above the main form.
        Dim infoFrm As LANDANEX.FrmAbout = New LANDANEX.FrmAbout("", Me.Icon)
        infoFrm.Show()
        infoFrm.BringToFront()
    End Sub

    ''' <summary>
    ''' The Handles clauses below bind to whatever object this field holds. Assigning another object
    ''' rebinds them.
    ''' </summary>
    Public WithEvents StatusMedlungEventHandlingObj As Galnelio.Controls.StatusMonitor.EventHandling

    Public Sub setStatusMonitor_Event(ByVal sender As Object, ByVal obj As Galnelio.Controls.StatusMonitor.Objekt) Handles StatusMedlungEventHandlingObj.setStatusMonitorEvent

        Me.PVNaviPnlMainControl.setStatusMonitor(sender, obj)

    End Sub

    Public Sub resetStatusMonitor_Event(ByVal sender As Object, ByVal obj As Galnelio.Controls.StatusMonitor.Objekt) Handles StatusMedlungEventHandlingObj.resetStatusMonitorEvent

        Me.PVNaviPnlMainControl.resetStatusMonitor(sender, obj)

    End Sub
    Public Sub resetStatusMonitor_Event_AllExceptNOTOK() Handles StatusMedlungEventHandlingObj.resetStatusMonitor_AllExceptNOTOK

        Me.PVNaviPnlMainControl.resetStatusMonitor_AllExceptNOTOK()

    End Sub
    Public Sub resetStatusMonitor_Event_Cannel(ByVal sender As Object, ByVal p_dummyStr As String) Handles StatusMedlungEventHandlingObj.resetStatusMonitorChannelEvent

        Me.PVNaviPnlMainControl.resetStatusMonitorChannel(sender, p_dummyStr)

    End Sub
    ''' <summary>
    ''' Has no Handles clause, ignores all three parameters and only resets the stats.
    ''' </summary>
    Sub resetStatusMonitor_Event_ByChanchingDistrict(ByVal p_dummyStr As String, ByVal p_selectedKey As String, ByVal ctrl As Galnelio.Navigation.IControlUserMainFrame)
        Me.PVNaviPnlMainControl.resetStatusMonitorStats()

    End Sub
    Private Sub testeSpeicherOptimiert(ByVal sender As Object, ByVal e As EventArgs, ByRef p_speichertOptimiert As Boolean)
        ' The flag is ByRef, so subscribers can set it and the caller reads it after RaiseEvent
        ' returns. With several subscribers, the last one to write wins.
        RaiseEvent eventTesteSpeicherOptimiert(sender, e, p_speichertOptimiert)
    End Sub
    Public Event eventTesteSpeicherOptimiert As eventTesteSpeicherOptimiertEventHandler

End Class
