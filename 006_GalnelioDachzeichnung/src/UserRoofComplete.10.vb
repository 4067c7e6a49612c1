' Roof drawing user control that relays events from its embedded RoofElemente1 element to its own
' listeners, often renaming them or adding values such as the total module count or the number of
' IShady items. Scroll and mouse-wheel events on RoofFrame redraw the background and coordinates.
' Zoom in, zoom out and zoom-to-fit all go through zoomen with a relative factor. Each of those
' redraw and zoom steps is wrapped in WaitingStatusChanged(True) and WaitingStatusChanged(False),
' so listeners can show a busy state while the work runs.
Imports Galnelio.Verschattung

Partial Public Class UserRoofComplete
    Inherits System.Windows.Forms.UserControl

    Private Sub RoofFrame_LostFocus(sender As Object, e As System.EventArgs)
        ' Arrow keys can move focus away from RoofFrame. If one is held (nonzero result), focus
        ' is taken back and an empty key is sent.
        If RoofElemente.GetAsyncKeyState(Keys.Up) <> 0 Then
            RoofFrame.Focus()
            tasteSenden("")
        ElseIf RoofElemente.GetAsyncKeyState(Keys.Down) <> 0 Then
            RoofFrame.Focus()
            tasteSenden("")
        ElseIf RoofElemente.GetAsyncKeyState(Keys.Left) <> 0 Then
            RoofFrame.Focus()
            tasteSenden("")
        ElseIf RoofElemente.GetAsyncKeyState(Keys.Right) <> 0 Then
            RoofFrame.Focus()
            tasteSenden("")
        End If
    End Sub

    Private Sub RoofFrame_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles RoofFrame.MouseWheel
        ' The Catch swallows any exception and shows its message and stack trace in a message box.
        ' Because nothing propagates, WaitingStatusChanged(False) is always raised after the True,
        ' and listeners are never left in the busy state.
        RaiseEvent WaitingStatusChanged(True)
        Try
            Me.Refresh()
            UpdateBackground()
            ' Redraw order is the same in the scroll handler: refresh the control, then update the
            ' background, then draw the coordinates.
            DrawCoordinate(True)
        Catch ex As Exception
            MsgBox("" & ex.Message & "" & ex.StackTrace)
        End Try
        RaiseEvent WaitingStatusChanged(False)
    End Sub

    Private Sub RoofFrame_Scroll(sender As Object, e As System.Windows.Forms.ScrollEventArgs) Handles RoofFrame.Scroll
        RaiseEvent WaitingStatusChanged(True)
        Try
            Me.Refresh()
            UpdateBackground()
            DrawCoordinate(True)
        Catch ex As Exception
            MsgBox("" & ex.Message & "" & ex.StackTrace)
        End Try
        RaiseEvent WaitingStatusChanged(False)
    End Sub

    Private Sub RoofElemente1_AddModuleNichtVoll(sender As Object, e As System.EventArgs) Handles RoofElemente1.AddModuleNichtVoll
        RaiseEvent addModuleNichtVoll(sender, e)
    End Sub

    Private Sub RoofElemente1_AddModuleVoll(sender As Object, e As System.EventArgs) Handles RoofElemente1.AddModuleVoll
        RaiseEvent addModuleVoll(sender, e)
    End Sub

    Private Sub RoofElemente1_ModulAnzahlChanged(p_sender As Object, p_e As System.EventArgs, p_anzahlModule As Integer, p_neuBerechnen As Boolean) Handles RoofElemente1.eventModulAnzahlChanged
        ' Forwards the module count from RoofElemente1 and adds this control's AnzahlModuleGesamt
        ' as the overall total. The IShady count event then follows.
        RaiseEvent eventModulAnzahlChanged(p_sender, p_e, p_anzahlModule, Me.AnzahlModuleGesamt, p_neuBerechnen)
        doRaiseEventIShadyAnzahlChanged(p_sender, p_e)
    End Sub

    ''' <summary>
    ''' Counts the IShady items currently held by RoofElemente1 and raises the count. A Nothing list
    ''' is reported as 0. Both module-count and roof-object-count changes call this, since either
    ''' can change the count.
    ''' </summary>
    Private Sub doRaiseEventIShadyAnzahlChanged(p_sender As Object, p_e As System.EventArgs)
        Dim liste As List(Of IShady) = RoofElemente1.getAllIShady()
        Dim anzahl As Integer = 0
        If liste IsNot Nothing Then
            anzahl = liste.Count
        End If
        RaiseEvent eventIShadyAnzahlChanged(p_sender, p_e, anzahl)
    End Sub

    Private Sub RoofElemente1_DachobjektAnzahlChanged(p_sender As Object, p_e As System.EventArgs, p_AnzahlDachobjekte As Integer) Handles RoofElemente1.eventDachobjektAnzahlChanged
        RaiseEvent eventDachobjektAnzahlChanged(p_sender, p_e, p_AnzahlDachobjekte)
        doRaiseEventIShadyAnzahlChanged(p_sender, p_e)
    End Sub

    Private Sub RoofElemente1_RoofpointPositionChanged(ByVal roofID As Integer, ByVal position As System.Drawing.PointF, ByVal neu As Boolean) Handles RoofElemente1.RoofpointPositionChanged
        RaiseEvent RoofpointPositionChanged(roofID, position, neu)
    End Sub

    Private Sub RoofElemente1_RoofSelectedChanged(ByRef p_roofElemente As RoofElemente) Handles RoofElemente1.RoofSelectedChanged
        RaiseEvent RoofSelectedChanged(p_roofElemente)
    End Sub

    Private Sub RoofElemente1_SelectedModulChanged(ByRef sender As Controls.PVModul, e As System.EventArgs, ByVal p_AnzahlSelectedPVModule As Integer) Handles RoofElemente1.SelectedModulChanged
        RaiseEvent SelectedModulChanged(sender, e, p_AnzahlSelectedPVModule)
    End Sub

    Private Sub RoofElemente1_SelectedDachobjektChanged(ByRef p_sender As Controls.Dachobjekt) Handles RoofElemente1.SelectedDachobjektChanged
        ' The selected roof object is relayed under a different event name,
        ' SelectedPVDisturbObjectChanged.
        RaiseEvent SelectedPVDisturbObjectChanged(p_sender)
    End Sub

    Private Sub RoofElemente1_verschiebenNichtMoeglich() Handles RoofElemente1.verschiebenNichtMoeglich
        RaiseEvent eventFehlerVerschieben()
    End Sub

    Private Sub RoofElemente1_WaitingStatusChanged(ByVal waiting As Boolean) Handles RoofElemente1.WaitingStatusChanged
        RaiseEvent WaitingStatusChanged(waiting)
    End Sub

    Private Sub RoofElemente1_ZoomFit(sender As Object, e As System.EventArgs) Handles RoofElemente1.ZoomFit
        zoomFit()
    End Sub

    Public Sub zoomFit()
        RaiseEvent WaitingStatusChanged(True)
        If Me.ScaleFactor <> 0.0F Then
            ' The factor brings the zoom back to the roof's fit into the frame. For example, a fit
            ' of 0.8 at a zoom of 1.0 passes 0.8.
            zoomen(Me.ZoomPassend / RoofElemente1.ScaleFactor)
        End If
        RaiseEvent WaitingStatusChanged(False)
    End Sub

    Public Sub RoofElemente1_zoomIn(sender As Object, e As System.EventArgs) Handles RoofElemente1.ZoomIn
        zoomIn()
    End Sub

    Public Sub zoomIn()
        RaiseEvent WaitingStatusChanged(True)
        ' Zoom-in factor 1.25 is the reciprocal of zoomOut's 0.8 (1.25 × 0.8 = 1.0), so one step
        ' in and one step out use inverse factors.
        zoomen(1.25F)
        RaiseEvent WaitingStatusChanged(False)
    End Sub

    Public Sub RoofElemente1_zoomOut(sender As Object, e As System.EventArgs) Handles RoofElemente1.ZoomOut
        zoomOut()
    End Sub

    Private Sub DachmodusChanged(sender As Object, e As System.EventArgs, p_dachmodus As enumDachModus) Handles RoofElemente1.eventDachmodusChanged
        RaiseEvent eventDachmodusChanged(sender, e, p_dachmodus)
    End Sub

    Public Sub zoomOut()
        RaiseEvent WaitingStatusChanged(True)
        zoomen(0.8F)
        RaiseEvent WaitingStatusChanged(False)
    End Sub

    Public Sub RoofElemente1_getValuesForMulticopySelection(ByVal sender As Object, e As System.EventArgs, ByRef anzahlX As Integer, ByRef anzahlY As Integer, ByRef abstandX As Single, ByRef abstandY As Single, ByRef aufXAchse As Boolean, ByRef aufYAchse As Boolean, ByRef periodischXAchse As Boolean, ByRef periodischYAchse As Boolean) Handles RoofElemente1.evt_getValuesForMulticopySelection
        ' All counts, spacings and axis flags are ByRef and passed on through RaiseEvent. Values
        ' that this control's handlers assign therefore flow back to the RoofElemente1 code that
        ' raised evt_getValuesForMulticopySelection.
        RaiseEvent evt_getValuesForMulticopySelection(sender, e, anzahlX, anzahlY, abstandX, abstandY, aufXAchse, aufYAchse, periodischXAchse, periodischYAchse)
    End Sub

End Class
