' Runs the roof-drawing menu. It hides the view entries for facade roofs and keeps the tooltips
' and status-monitor messages of the Laengs and Quer module commands matched to whether those
' commands are enabled. It also turns each menu click into an event for the hosting code. Each
' click handler raises its event between eventWaitingStatusChanged(True) and
' eventWaitingStatusChanged(False), so listeners can show a busy state while the work runs
' synchronously. The three view handlers then adjust the menu items again. The active drawing is
' not stored: it is fetched anew through getUserMenuDachzeichnungForm on every use.
Namespace GUI.PVGenerator
Partial Class UserMenuDachzeichnung
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Without an active drawing this returns at once. For a facade roof it hides every view entry
    ''' together with its three separators. For other roof kinds nothing is changed here, so the
    ''' items keep the visibility they already had.
    ''' </summary>
    Private Sub initByDachart()
        If getUserMenuDachzeichnungForm Is Nothing Then
            Return
        End If

        If getUserMenuDachzeichnungForm.Dachart = Galnelio.Typ.Dachart.FASSADE Then
            Me.menuItemAnsicht.Visible = False
            Me.menuItemGestellsystemAnsicht.Visible = False
            Me.menuItemModulAnsicht.Visible = False
            Me.menuItemAnsichtSeite.Visible = False
            Me.toolStripSeparatorAnsicht1.Visible = False
            Me.toolStripSeparatorAnsicht2.Visible = False
            Me.toolStripSeparatorAnsicht3.Visible = False
        End If
    End Sub

    ''' <summary>Die Dachzeichnung, auf der das Menü arbeitet (das aktive Dach); Nothing ohne Dach.</summary>
    Private Function getUserMenuDachzeichnungForm() As PVscout.Dachzeichnung.DatenDachzeichnung
        Return ModPVscout.getAktiveDachzeichnung()
    End Function

    ''' <summary>Zeigt ein Objekt im Statusmonitor des Hauptfensters.</summary>
    Private Sub statusMonitorSetObjekt(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_Objekt)
    End Sub

    ''' <summary>Nimmt die Meldung aus dem Statusmonitor, so wie das Menü sie setzt (STANDARD, ALWAYS).</summary>
    Private Sub statusMonitorResetObjekt(ByVal p_Message As Galnelio.Controls.StatusMonitor.Message)
        Galnelio.Controls.StatusMonitor.EventHandling.resetStatusMonitorSub(Me, New Galnelio.Controls.StatusMonitor.Objekt(p_Message, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.ALWAYS))
    End Sub

    ''' <summary>
    ''' Sets the Laengs tooltip from the item's Enabled state and shows or clears the matching
    ''' status message. Without a form (no roof drawing yet) the tooltip is set all the same.
    ''' </summary>
    Private Sub SetToolTipUndStatusMonitorLaengs(Optional ByVal p_Init As Boolean = False)
        ' Obrotor rack systems are skipped entirely, so their tooltip and status messages stay
        ' as they were.
        If (getUserMenuDachzeichnungForm IsNot Nothing AndAlso TypeOf getUserMenuDachzeichnungForm.Gestellsystem Is PVscout.Gestellsystem.Obrotor.BasisGestellObrotor) Then
            Return
        End If

        ' Enabled decides the branch. An enabled command gets the normal tooltip, and any pending
        ' "not possible" message for it is withdrawn from the monitor.
        If Me.menuItemModulAddLaengs.Enabled = True Then
            Me.menuItemModulAddLaengs.ToolTipText = My.Resources.TEXT_LAENGSFORMAT
            Me.statusMonitorResetObjekt(Galnelio.Controls.StatusMonitor.Message.LAENGSFORMAT_NICHT_MOEGLICH)
        Else
            Me.menuItemModulAddLaengs.ToolTipText = My.Resources.TEXT_LAENGSFORMAT_NICHT_MOEGLICH
            ' With p_Init True, a disabled command only gets its tooltip and no status message is
            ' shown.
            If p_Init = True Then
                Return
            End If
            Dim statusMonitorObjekt As Galnelio.Controls.StatusMonitor.Objekt
            statusMonitorObjekt = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.LAENGSFORMAT_NICHT_MOEGLICH, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.ALWAYS)
            ' The message is reset and then set, with the same colour and show mode, so the
            ' monitor entry is renewed each time the command is found disabled.
            Me.statusMonitorResetObjekt(Galnelio.Controls.StatusMonitor.Message.LAENGSFORMAT_NICHT_MOEGLICH)
            Me.statusMonitorSetObjekt(statusMonitorObjekt)
        End If

    End Sub

    ''' <summary>
    ''' Works like SetToolTipUndStatusMonitorLaengs but for the Quer command. It has the same
    ''' Obrotor skip and the same p_Init handling, and uses the QUERFORMAT texts and message
    ''' instead.
    ''' </summary>
    Private Sub SetToolTipUndStatusMonitorQuer(Optional ByVal p_Init As Boolean = False)
        If (getUserMenuDachzeichnungForm IsNot Nothing AndAlso TypeOf getUserMenuDachzeichnungForm.Gestellsystem Is PVscout.Gestellsystem.Obrotor.BasisGestellObrotor) Then
            Return
        End If

        If Me.menuItemModulAddQuer.Enabled = True Then
            Me.menuItemModulAddQuer.ToolTipText = My.Resources.TEXT_QUERFORMAT
            Me.statusMonitorResetObjekt(Galnelio.Controls.StatusMonitor.Message.QUERFORMAT_NICHT_MOEGLICH)
        Else
            Me.menuItemModulAddQuer.ToolTipText = My.Resources.TEXT_QUERFORMAT_NICHT_MOEGLICH
            If p_Init = True Then
                Return
            End If
            Dim statusMonitorObjekt As Galnelio.Controls.StatusMonitor.Objekt
            statusMonitorObjekt = New Galnelio.Controls.StatusMonitor.Objekt(Galnelio.Controls.StatusMonitor.Message.QUERFORMAT_NICHT_MOEGLICH, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.ALWAYS)
            statusMonitorObjekt.Message = Galnelio.Controls.StatusMonitor.Message.QUERFORMAT_NICHT_MOEGLICH
            Me.statusMonitorResetObjekt(Galnelio.Controls.StatusMonitor.Message.QUERFORMAT_NICHT_MOEGLICH)
            Me.statusMonitorSetObjekt(statusMonitorObjekt)
        End If
    End Sub

    Private Sub menuItemModulSelect_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        ' The busy flag is raised before the event and cleared after it. Because events run
        ' synchronously, False follows only after every handler has returned. Nothing here catches
        ' exceptions, so a handler that throws leaves the False unraised. The other click handlers
        ' below follow the same pattern.
        RaiseEvent eventWaitingStatusChanged(True)

        RaiseEvent eventMenuDachzeichnungModulSelect(Me, p_e)

        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemModulDeselect_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)

        ' The deselect entry raises the delete event; there is no separate deselect event.
        RaiseEvent eventMenuDachzeichnungModulDelete(Me, p_e)

        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemModulAddLaengs_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)

        RaiseEvent eventMenuDachzeichnungModulAddLaengs(Me, p_e)

        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemModulAddQuer_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)

        RaiseEvent eventMenuDachzeichnungModulAddQuer(Me, p_e)

        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemHistoryBack_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)

        ' Back and Pre only pass the request on; moving through the history is left to the
        ' listeners.
        RaiseEvent eventMenuDachzeichnungHistoryBack(Me, p_e)

        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemHistoryPre_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)

        RaiseEvent eventMenuDachzeichnungHistoryPre(Me, p_e)

        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemAnsichtGestellsystem_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)

        RaiseEvent eventMenuDachzeichnungAnsichtGestellsystem(Me, p_e)

        ' The menu items are adjusted after the view event, so by then the listeners have already
        ' switched the view. The pair (True, False) marks the rack-system view.
        deaktiviereMenuItemsFuerGestellsystemAnsicht(True, False)

        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemAnsichtModul_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)

        RaiseEvent eventMenuDachzeichnungAnsichtModul(Me, p_e)

        ' (False, False) marks the module view and is the only pair with a False first flag.
        deaktiviereMenuItemsFuerGestellsystemAnsicht(False, False)

        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

    Private Sub menuItemAnsichtSeite_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)
        RaiseEvent eventWaitingStatusChanged(True)

        RaiseEvent eventMenuDachzeichnungAnsichtSeite(Me, p_e)

        ' (True, True) marks the side view and is the only pair with a True second flag.
        deaktiviereMenuItemsFuerGestellsystemAnsicht(True, True)

        RaiseEvent eventWaitingStatusChanged(False)
    End Sub

End Class
End Namespace
