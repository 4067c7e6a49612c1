' Picks the drawing brush for an enumColorsBelegung colour; any value without its own case falls
' back to hot pink.
Imports System.Drawing

Public Class AuflastZeichnung

    Private Function GetBrushModul(ByVal par_Color As enumColorsBelegung) As Brush
        Select Case par_Color
            Case enumColorsBelegung.Gelb
                Return Brushes.Yellow
            Case enumColorsBelegung.Blau
                Return Brushes.Blue
            Case enumColorsBelegung.Rot
                Return Brushes.Red
            Case enumColorsBelegung.Grau
                ' Grey gets a new SolidBrush on every call, while the other cases return shared
                ' stock brushes.
                Return New SolidBrush(Color.FromArgb(128, 128, 128))
            Case enumColorsBelegung.Schwarz
                Return Brushes.Black
            Case Else
                Return Brushes.HotPink
        End Select
    End Function

End Class
