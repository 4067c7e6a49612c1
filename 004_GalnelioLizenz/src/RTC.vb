''' <summary>
''' Ablaufverfolgung in Debug-Builds.
''' </summary>
Friend Class RTC
    Friend Shared Sub TraceLine(ByVal p_Text As String)
        Trace.WriteLine(p_Text)
    End Sub
End Class
