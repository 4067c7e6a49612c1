Namespace Galnelio.PVscout

    ''' <summary>
    ''' Die Schnitt-Hilfen der Dachzeichnung im Ausdruck: ein Teil wird auf die Dachfläche
    ''' beschnitten, damit nichts über den Dachrand hinaus gedruckt wird.
    ''' </summary>
    Friend NotInheritable Class mechaniken

        Private Sub New()
        End Sub

        ''' <summary>Legt das Dachpolygon p_arrDachpunkte als Figur in den (leeren) Pfad p_path.</summary>
        Friend Shared Sub clipPathOnRegion(ByVal p_path As Drawing2D.GraphicsPath, ByVal p_arrDachpunkte() As PointF)
            If p_path Is Nothing OrElse p_arrDachpunkte Is Nothing OrElse p_arrDachpunkte.Length < 3 Then Return
            p_path.AddPolygon(p_arrDachpunkte)
        End Sub

        ''' <summary>Beschneidet die Region p_region auf die Fläche des Pfads p_path (ihre Schnittmenge).</summary>
        Friend Shared Sub clipPathOnRect(ByVal p_region As Region, ByVal p_path As Drawing2D.GraphicsPath)
            If p_region Is Nothing OrElse p_path Is Nothing Then Return
            p_region.Intersect(p_path)
        End Sub

    End Class

End Namespace
