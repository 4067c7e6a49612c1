Namespace GUI.Service

    ' Aus dem Aufrufer (UserWirtschaftlichkeitEigenverbrauch.3, buQuicktipNetzbezugsstrom_Click) geschrieben:
    ' der Quicktip zeigt seine Zeilen und die Meldung im Statusmonitor, wie die Finanzierungsseite (AttachToMonitor).
    Partial Public Class UserWirtschaftlichkeitEigenverbrauch

        ''' <summary>Die Texte der Seite nach ihrer Textnummer in der eingestellten Sprache.</summary>
        Private NotInheritable Class Sprachmodul
            Public Shared Function GetText(ByVal p_TextNr As Integer) As String
                Return Galnelio.Sprache.Sprache.getText(p_TextNr)
            End Function
        End Class

        ''' <summary>Eine Textzeile im Statusmonitor, als von dieser Seite kommend.</summary>
        Private Sub SetStatusZeile(ByVal p_Text As String)
            Me.SetStatus(New Galnelio.Controls.StatusMonitor.Objekt(p_Text, Galnelio.Controls.StatusMonitor.Farbe.STANDARD, Galnelio.Controls.StatusMonitor.Show.NOTALWAYS))
        End Sub

        ''' <summary>Zeigt ein Objekt im Statusmonitor, als von dieser Seite kommend.</summary>
        Private Sub SetStatus(ByVal p_Objekt As Galnelio.Controls.StatusMonitor.Objekt)
            Galnelio.Controls.StatusMonitor.EventHandling.setStatusMonitorSub(Me, p_Objekt)
        End Sub

    End Class

End Namespace
