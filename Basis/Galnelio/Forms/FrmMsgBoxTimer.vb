' Shows a message box that cannot be answered or closed until a countdown of whole seconds has run
' out. If the inherited m_TimeToClose_sec is positive after the base constructor runs, the buttons
' are disabled and a one-second timer starts. Each tick lowers that same counter, refreshes the
' title, and re-enables the buttons at zero. Until then FormClosing cancels every close attempt.
Namespace Galnelio.Forms

    ''' <summary>
    ''' Meldungsfenster, dessen Schaltflächen erst nach Ablauf von p_TimeToClose_sec Sekunden freigegeben werden.
    ''' </summary>
    Public Class FrmMsgBoxTimer
        Inherits FrmMsgBox

        Private WithEvents m_Countdown As Timer

        Public Sub New(p_parentForm As Form, p_prompt As String, p_msgBoxStyle As MsgBoxStyle, p_title As String, p_TimeToClose_sec As Integer)
            MyBase.New(p_parentForm, p_prompt, p_msgBoxStyle, p_title, p_TimeToClose_sec)
            ' With zero or a negative value no timer exists, so the buttons stay as the base set
            ' them and closing is never blocked.
            If m_TimeToClose_sec > 0 Then
                setButtons(False)
                m_Countdown = New Timer()
                m_Countdown.Interval = 1000
                m_Countdown.Start()
            End If
        End Sub

        Public Overrides Sub setTitel()
            If m_TimeToClose_sec > 0 Then
                ' For the title "Hinweis" with 3 seconds left, this gives "Hinweis (3)".
                Me.Text = m_Titel & " (" & m_TimeToClose_sec.ToString() & ")"
            Else
                Me.Text = m_Titel
            End If
        End Sub

        Private Sub m_Countdown_Tick(sender As Object, e As EventArgs) Handles m_Countdown.Tick
            m_TimeToClose_sec -= 1
            setTitel()
            If m_TimeToClose_sec <= 0 Then
                m_Countdown.Stop()
                setButtons(True)
            End If
        End Sub

        Private Sub FrmMsgBoxTimer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
            ' The box cannot be closed before the countdown has run out.
            If m_TimeToClose_sec > 0 Then e.Cancel = True
        End Sub

        Public Overloads Shared Function showMsgBox(p_parentForm As Form, p_prompt As String, p_msgBoxStyle As MsgBoxStyle, p_title As String, p_TimeToClose_sec As Integer) As MsgBoxResult
            Using l_dlg As New FrmMsgBoxTimer(p_parentForm, p_prompt, p_msgBoxStyle, p_title, p_TimeToClose_sec)
                ' ShowDialog blocks until the form closes, so the result is read before Using
                ' disposes the form.
                l_dlg.ShowDialog(p_parentForm)
                Return l_dlg.MsgBoxResult
            End Using
        End Function

    End Class

End Namespace
