Namespace GUI.Service

    Partial Class UserWirtschaftlichkeitsFinanzierung
        Inherits Galnelio.UserControl

        ''' <summary>Zeigt einen Hinweis im Statusmonitor, wie StatusMonitor.EventHandling.setStatusMonitorSub.</summary>
        Private Sub AttachToMonitor(ByVal p_obj As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_obj)
        End Sub

    End Class

End Namespace
