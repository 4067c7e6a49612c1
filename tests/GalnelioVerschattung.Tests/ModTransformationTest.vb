Imports System.Drawing
Imports Galnelio.Verschattung
Imports Xunit

Public Class ModTransformationTest
    ' South roof (facing azimuth 180°) tilted 30°, sun due south at 60°: the sun stands
    ' perpendicular over the roof. A box 1 m x 1 m at (2, 3), 1 m high (plumb): its top lies
    ' 1 * sin 30° = 0.5 m further up the roof and 1 * cos 30° above it; the perpendicular ray
    ' drops it straight down, so the shadow of each corner is 0.5 m up the roof (y + 0.5) and the
    ' shadow length per metre of height is 0.5. Quad 0 is corner 0, corner 1, shadow 1, shadow 0.
    ' With a minimum elevation of 70° over the horizon the sun at 60° casts no shadow.
    <Fact>
    Public Sub BerechneSchatten_SonneSenkrechtUeberSueddach()
        Dim box As Point3D() = {New Point3D(2, 3, 1), New Point3D(3, 3, 1), New Point3D(3, 4, 1), New Point3D(2, 4, 1)}
        Dim laenge As Double
        Dim punkte = ModTransformation.berechneSchatten_bogenmass(Math.PI / 3, Math.PI, laenge, Math.PI, Math.PI / 6, 0, 0, New Date(2026, 6, 21, 12, 0, 0), box)

        Assert.Equal(16, punkte.Count)
        Assert.Equal(0.5, laenge, 6)
        Assert.Equal(New PointF(2, 3), punkte(0))
        Assert.Equal(New PointF(3, 3), punkte(1))
        Assert.Equal(3.0, punkte(2).X, 4)
        Assert.Equal(3.5, punkte(2).Y, 4)
        Assert.Equal(2.0, punkte(3).X, 4)
        Assert.Equal(3.5, punkte(3).Y, 4)

        punkte = ModTransformation.berechneSchatten_bogenmass(Math.PI / 3, Math.PI, laenge, Math.PI, Math.PI / 6, Math.PI * 70 / 180, 0, New Date(2026, 6, 21, 12, 0, 0), box)
        Assert.Equal(0.0, laenge)
        Assert.Equal(New PointF(2, 3), punkte(3))
    End Sub
End Class
