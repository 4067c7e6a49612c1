' Renders the button into an off-screen bitmap and installs it as the control's background image.
' The face is filled with the base back colour, then a dotted inner rectangle is drawn inset by
' m_BorderInnerOffset, then a solid outer border. The caption is centred on top, using the text
' that Sprache.getText returns for TextKey. DoPaint calls this routine whenever
' ModStyleVerwaltung.PVscout20Design returns True.
Namespace Galnelio.Controls
Partial Public Class Button
    ''' <summary>
    ''' Zeichnet das Control.
    ''' </summary>
    Public Overridable Sub DoPaintNew()

        Try
            ' A Bitmap of zero width or height cannot be created, so a collapsed control is left
            ' unpainted.
            If Me.Width = 0 Or Me.Height = 0 Then Exit Sub

            Me.SuspendLayout()

            Dim _stringFormat As New StringFormat
            _stringFormat.Alignment = StringAlignment.Center
            _stringFormat.LineAlignment = StringAlignment.Center

            Dim _rect As New Rectangle(0, 0, Me.Width, Me.Height)
            Dim o = New Rectangle(0, 0, Me.Width() - 1, Me.Height - 1)
            Dim _rectangle As New Rectangle(m_BorderInnerOffset, m_BorderInnerOffset, Me.Width() - 2 * m_BorderInnerOffset - 1, Me.Height() - 2 * m_BorderInnerOffset - 1)

            Dim g As Graphics = Nothing
            Dim _image As System.Drawing.Bitmap
            _image = New Bitmap(Me.Width, Me.Height)

            Dim myPen As New System.Drawing.Pen(Me.BorderInnerColor)
            g = Graphics.FromImage(_image)

            g.Clear(MyBase.BackColor)
            g.FillRectangle(New System.Drawing.SolidBrush(MyBase.BackColor), _rect)

            myPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dot
            g.DrawRectangle(myPen, _rectangle)

            myPen.Dispose()

            g.DrawRectangle(New Pen(Me.BorderColor), o)

            g.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.TextKey), m_Font, New System.Drawing.SolidBrush(Me.ForeColor), New System.Drawing.RectangleF(0, 0, Me.Width() + m_offsetTopAndLeft, Me.Height + m_offsetTopAndLeft), _stringFormat)

            Me.BackgroundImage = _image

            Me.ResumeLayout(False)
        Catch ex As Exception
            Console.WriteLine("Fehler in Zeichnen des Button!")
            ' Layout is resumed here too, so a drawing error does not leave the control with
            ' layout suspended.
            Me.ResumeLayout(False)
        End Try
    End Sub
End Class
End Namespace
