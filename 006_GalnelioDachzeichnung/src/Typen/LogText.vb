''' <summary>
''' Debug-Protokoll der Dachzeichnung, schreibt in die Debug-Ausgabe.
''' </summary>
Public Module LogText
    Public Sub writeLogDebug(ByVal p_Text As String)
        System.Diagnostics.Debug.WriteLine(p_Text)
    End Sub
End Module
