''' <summary>
''' Ergebnis der Online-Deaktivierung: zeigt die Meldung zur Antwort des Servers; weiter startet die Deaktivierung (erneut).
''' </summary>
Public Class AssistentErgebnisOnlineDeaktivierung
    Inherits AssistentBase

    Private ReadOnly tbServerAntwort As New TextBox()

    Public Sub New()
        tbServerAntwort.Multiline = True
        tbServerAntwort.ReadOnly = True
        tbServerAntwort.ScrollBars = ScrollBars.Vertical
        tbServerAntwort.Dock = DockStyle.Fill
        Me.Controls.Add(tbServerAntwort)
    End Sub

    Public Sub setServerAntwort(ByVal p_ServerAntwort As String)
        tbServerAntwort.Text = p_ServerAntwort
    End Sub

End Class
