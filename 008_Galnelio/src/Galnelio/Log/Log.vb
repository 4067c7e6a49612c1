Namespace Galnelio.Log

    ''' <summary>
    ''' Fehlerprotokoll: schreibt jeden Eintrag mit Zeitstempel auf die Konsole, wie die übrigen
    ''' Fehlerausgaben des Programms.
    ''' </summary>
    Public Class Log

        Public Shared Sub Add(ByVal p_Text As String)
            Console.WriteLine(DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & p_Text)
        End Sub

    End Class

End Namespace
