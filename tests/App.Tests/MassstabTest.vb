Imports Xunit

''' <summary>
''' Nach der Statik (wie DachhakenAufSparrenTest) und einem Zoomschritt stehen Haken und Sparren im selben Massstab der Zeichnung
''' (GetFactor, Pixel je cm), in dem das Gestellsystem und das Lineal zeichnen.
''' </summary>
Public Class MassstabTest

    <Fact>
    Public Sub Haken_und_Sparren_nach_dem_Zoomen_im_Massstab_der_Zeichnung()
        DachhakenAufSparrenTest.Legen(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)("Haken",
            Sub(elemente, dach)
                elemente.zoomen(1.25F)
                Dim f As Single = elemente.GetFactor()
                Assert.InRange(elemente.ListeDachkonstruktion(1).Location.X - elemente.ListeDachkonstruktion(0).Location.X, 80 * f - 1, 80 * f + 1)
                Dim haken = elemente.RafterPoints(0)
                Assert.InRange(haken.Width, haken.PointSize * f - 1, haken.PointSize * f + 1)
                Assert.InRange(haken.Location.X, haken.positionInCM.X * f - haken.PointSize * f / 2 - 1, haken.positionInCM.X * f - haken.PointSize * f / 2 + 1)
            End Sub)
    End Sub

End Class
