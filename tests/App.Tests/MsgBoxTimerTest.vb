Imports System.Windows.Forms
Imports Xunit

Public Class MsgBoxTimerTest

    ''' <summary>
    ''' Die Meldung mit Countdown zeigt die restlichen Sekunden im Titel und lässt sich erst
    ''' schließen, wenn sie abgelaufen sind.
    ''' </summary>
    <Fact>
    Public Sub SchliesstErstNachDemCountdown()
        Using dlg As New FrmMsgBoxTimer(Nothing, "Text", MsgBoxStyle.OkOnly, "Hinweis", 2)
            dlg.Show()
            Assert.Equal("Hinweis (2)", dlg.Text)

            dlg.Close()
            Assert.True(dlg.Visible)

            ' zwei Ticks zu je einer Sekunde
            Dim ende As Date = Date.Now.AddSeconds(5)
            While dlg.Text <> "Hinweis" AndAlso Date.Now < ende
                Application.DoEvents()
                System.Threading.Thread.Sleep(50)
            End While
            Assert.Equal("Hinweis", dlg.Text)

            dlg.Close()
            Assert.False(dlg.Visible)
        End Using
    End Sub

End Class
