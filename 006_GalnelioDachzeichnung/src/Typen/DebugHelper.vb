''' <summary>
''' Hilfe beim Entwickeln: zeigt nach einem Fehler einen Hinweis, nur in Debug-Builds.
''' </summary>
Public Module DebugHelper
    <System.Diagnostics.Conditional("DEBUG")>
    Public Sub ShowDebugMBox()
        System.Diagnostics.Debug.WriteLine("Dachzeichnung: Fehler, siehe Protokoll.")
    End Sub
End Module
