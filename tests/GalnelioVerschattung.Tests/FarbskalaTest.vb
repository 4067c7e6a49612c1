Imports System.Drawing
Imports Galnelio.Verschattung
Imports Xunit

Public Class FarbskalaTest
    ' Range 0 to 90 as the shading calls it: six cells of 15°. 0 starts the first cell
    ' (yellow, red 255 - 17 * 0); 45 ends the third cell (blue, green 255 - 17 * (45 - 30) = 0);
    ' 90 ends the last cell, red 255 - 17 * (90 - 75) = 0, so black. Outside the range is black.
    <Fact>
    Public Sub GetColor_EndenUndMitte()
        Assert.Equal(Color.FromArgb(255, 255, 255, 0), Farbskala.getColor(0, 0, 90))
        Assert.Equal(Color.FromArgb(255, 0, 0, 255), Farbskala.getColor(45, 0, 90))
        Assert.Equal(Color.FromArgb(255, 0, 0, 0), Farbskala.getColor(90, 0, 90))
        Assert.Equal(Color.FromArgb(255, 0, 0, 0), Farbskala.getColor(-1, 0, 90))
    End Sub
End Class

Public Class FarbskalaLegendeTest
    ' The legend colours against its own bounds: 20 to 80 gives cells of 10, so 50 ends the
    ' third cell (blue) and 80 is black.
    <Fact>
    Public Sub GetColor_NachEigenemBereich()
        Using legende As New FarbskalaLegende()
            legende.Minimum = 20
            legende.Maximum = 80
            Assert.Equal(Color.FromArgb(255, 255, 255, 0), legende.getColor(20))
            Assert.Equal(Color.FromArgb(255, 0, 0, 255), legende.getColor(50))
            Assert.Equal(Color.FromArgb(255, 0, 0, 0), legende.getColor(80))
        End Using
    End Sub
End Class
