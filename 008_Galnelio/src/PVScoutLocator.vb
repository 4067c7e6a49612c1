''' <summary>
''' Zeitmessung der Datenbankdialoge: die Stoppuhr läuft ab dem Start eines Ablaufs, an seinem Ende
''' wird die verstrichene Zeit ins Protokoll (Trace) geschrieben.
''' </summary>
Public NotInheritable Class PVScoutLocator

    Private Shared ReadOnly s_Stoppuhr As New Stopwatch()

    Public Shared Sub StartStopwatch()
        s_Stoppuhr.Restart()
    End Sub

    ''' <summary>
    ''' Schreibt die Zeit seit dem Start der Stoppuhr mit dem Namen des Aufrufers ins Protokoll und
    ''' startet die Stoppuhr neu.
    ''' </summary>
    Public Shared Sub StartStopwatchAndTrace(<System.Runtime.CompilerServices.CallerMemberName> Optional ByVal p_Aufrufer As String = "")
        Trace.WriteLine(p_Aufrufer & ": " & s_Stoppuhr.ElapsedMilliseconds & " ms")
        s_Stoppuhr.Restart()
    End Sub

End Class
