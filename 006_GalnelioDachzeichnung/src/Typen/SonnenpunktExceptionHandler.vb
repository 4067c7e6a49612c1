''' <summary>
''' Sammelt Fehlermeldungen der Hintergrundzeichnung und schreibt sie in die Ablaufverfolgung.
''' </summary>
Public Module SonnenpunktExceptionHandler
    Public ReadOnly Meldungen As New System.Collections.Generic.List(Of String)

    Public Sub Add(ByVal p_Meldung As String)
        Meldungen.Add(p_Meldung)
        System.Diagnostics.Trace.WriteLine(p_Meldung)
    End Sub
End Module
