' Shared events carry status-monitor set and reset requests to any subscribers, and the shared
' Subs are the entry points that raise them. Because the events are Shared, one subscription
' receives requests from every sender.
Namespace Galnelio.Controls.StatusMonitor
Public Class EventHandling
    Public Shared Event setStatusMonitorEvent(ByVal sender As Object, ByVal obj As Objekt)
    Public Shared Event resetStatusMonitorEvent(ByVal sender As Object, ByVal obj As Objekt)
    Public Shared Event resetStatusMonitorChannelEvent(ByVal sender As Object, ByVal p_Channel As String)
    Public Shared Event resetStatusMonitor_AllExceptNOTOK()

    Public Shared Sub setStatusMonitorSub(ByVal sender As Object, ByVal obj As Objekt)
        ' A Nothing object raises no set event, but positions are still recomputed below.
        If Not obj Is Nothing Then
            RaiseEvent setStatusMonitorEvent(sender, obj)
        End If
        ' RaiseEvent is synchronous, so this runs after all set handlers finish.
        g_dlgMain.setStatusmonitorPostitions()
    End Sub

    Public Shared Sub resetStatusMonitorSub(ByVal sender As Object, ByVal obj As Objekt)
        RaiseEvent resetStatusMonitorEvent(sender, obj)
    End Sub

    ''' <summary>
    ''' This overload is chosen when a String channel is passed instead of an Objekt.
    ''' </summary>
    Public Shared Sub resetStatusMonitorSub(ByVal sender As Object, ByVal p_Channel As String)
        RaiseEvent resetStatusMonitorChannelEvent(sender, p_Channel)
    End Sub

    Public Shared Sub resetStatusMonitorSub_AllExceptNOTOK()
        RaiseEvent resetStatusMonitor_AllExceptNOTOK()
    End Sub

End Class
End Namespace
