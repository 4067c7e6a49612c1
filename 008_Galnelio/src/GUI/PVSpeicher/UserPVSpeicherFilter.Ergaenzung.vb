Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl

    ''' <summary>
    ''' Zeigt p_Objekt im Statusmonitor des Programms.
    ''' </summary>
    Private Sub setStatus(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_Objekt)
    End Sub

End Class
End Namespace
