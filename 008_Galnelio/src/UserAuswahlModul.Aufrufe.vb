Partial Public Class UserAuswahlModul

    ''' <summary>Zeigt einen Fehler der Modulauswahl im Statusmonitor (aus dem Aufrufer geschrieben).</summary>
    Private Sub ZeigeStatusFehler(ByVal p_Text As String)
        Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, New Galnelio.Controls.StatusMonitor.Objekt(p_Text, Galnelio.Controls.StatusMonitor.Farbe.NOTOK, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS))
    End Sub

End Class

''' <summary>Schreibt abgefangene Fehler mit (aus dem Aufrufer in UserAuswahlModul geschrieben: F hält den Fehlerort in der Ablaufverfolgung fest).</summary>
Friend Module CH

    Public Sub F(ByVal p_Text As String)
        System.Diagnostics.Trace.WriteLine(p_Text)
    End Sub

End Module
