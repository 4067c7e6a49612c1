Namespace Galnelio.Controls.StatusMonitor

    Partial Class UserControl

        ''' <summary>Zeigt ein Objekt im Statusmonitor, wie setStatusMonitor.</summary>
        Public Sub AddObjekt(ByVal p_obj As Objekt)
            Me.setStatusMonitor(Me, p_obj)
        End Sub

        ''' <summary>Nimmt ein Objekt aus dem Statusmonitor, wie resetStatusMonitor.</summary>
        Public Sub Remove(ByVal p_obj As Objekt)
            Me.resetStatusMonitor(Me, p_obj)
        End Sub

    End Class

End Namespace
