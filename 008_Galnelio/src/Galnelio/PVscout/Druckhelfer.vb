Namespace Galnelio.PVscout

    ''' <summary>
    ''' Kleine Hilfen der Druckbereiche: ein Rahmen auf die Zeichenfläche der Seite und der Text eines
    ''' Textschlüssels in der eingestellten Sprache.
    ''' </summary>
    Public NotInheritable Class Druckhelfer

        Private Sub New()
        End Sub

        ''' <summary>Zeichnet den Rahmen des Rechtecks; ohne Zeichenfläche nichts.</summary>
        Public Shared Sub DrawRectangle(ByVal p_graphics As Graphics, ByVal p_pen As Pen, ByVal p_rect As RectangleF)
            If p_graphics Is Nothing Then Return
            p_graphics.DrawRectangle(p_pen, p_rect.X, p_rect.Y, p_rect.Width, p_rect.Height)
        End Sub

        ''' <summary>Der Text des Schlüssels in der eingestellten Sprache (Galnelio.Sprache.Sprache.getText).</summary>
        Public Shared Function getText(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function

    End Class

End Namespace
