Imports System.Drawing

Partial Public Class UserGestellsystemCalnoviaAuslastung

    ' Used by comboTraegerProfilArt_SelectedIndexChanged (.6.vb(146)): draws the chosen carrier profile
    ' into the label as a plain picture: the module as a line at its tilt over the carrier, the carrier's name below.
    Private Sub InsertTraegerartImage(ByVal p_Label As Label, ByVal p_Neigung_Grad As Double, ByVal p_ModulTrapez As Boolean, ByVal p_GestellLage As Double, ByVal p_Traegerart As Calnovia.Typ.TraegerProfilArt)
        If p_Label Is Nothing OrElse p_Label.Width <= 0 OrElse p_Label.Height <= 0 Then Return
        Dim bild As New Bitmap(p_Label.Width, p_Label.Height)
        Using g As Graphics = Graphics.FromImage(bild)
            g.Clear(Color.White)
            Dim unten As Single = p_Label.Height * 0.7F
            g.FillRectangle(Brushes.Gray, 10.0F, unten, p_Label.Width - 20.0F, 6.0F)
            Dim laenge As Single = p_Label.Width * 0.6F
            Dim rad As Double = p_Neigung_Grad * Math.PI / 180
            Dim x0 As Single = p_Label.Width * 0.2F
            Dim y0 As Single = unten - 4.0F - CSng(p_GestellLage)
            Using stift As New Pen(Color.DarkBlue, If(p_ModulTrapez, 6.0F, 3.0F))
                g.DrawLine(stift, x0, y0, x0 + CSng(laenge * Math.Cos(rad)), y0 - CSng(laenge * Math.Sin(rad)))
            End Using
            If p_Traegerart IsNot Nothing Then g.DrawString(p_Traegerart.ToString(), p_Label.Font, Brushes.Black, 10.0F, unten + 8.0F)
        End Using
        p_Label.Image = bild
    End Sub

End Class

Namespace My
    Partial Friend NotInheritable Class MySettings
        ' Used by UserGestellsystemCalnoviaAuslastung.6.vb(148): whether the module is drawn as a
        ' trapezoid in the carrier picture; held (False until set).
        Public Property ModulTrapez As Boolean
    End Class
End Namespace
