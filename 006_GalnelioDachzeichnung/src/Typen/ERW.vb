''' <summary>
''' Protokoll der Dachzeichnung: Fehler und Hinweise gehen in die Ablaufverfolgung.
''' </summary>
Public Class ERW
    Public Class Log
        Public Shared Sub WriteLog(ByVal p_Text As String)
            System.Diagnostics.Trace.WriteLine(p_Text)
        End Sub
    End Class
End Class
