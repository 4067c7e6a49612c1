Namespace Galnelio.Helper

    ''' <summary>
    ''' Zeichenhilfen.
    ''' </summary>
    Public Module GrafikHelper

        ''' <summary>
        ''' Füllt ein Kreissegment im Rechteck mit Gleitkommakoordinaten.
        ''' </summary>
        Public Sub FillPie(ByVal p_graphics As Graphics, ByVal p_brush As Brush, ByVal p_rect As RectangleF, ByVal p_startAngle As Single, ByVal p_sweepAngle As Single)
            p_graphics.FillPie(p_brush, p_rect.X, p_rect.Y, p_rect.Width, p_rect.Height, p_startAngle, p_sweepAngle)
        End Sub

    End Module

End Namespace
