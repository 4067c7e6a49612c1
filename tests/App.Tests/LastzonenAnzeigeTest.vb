Imports System.Drawing
Imports Xunit

''' <summary>
''' Die Lastzonen aus dem Menue der Dachzeichnung (Ansicht > showEinteilung) auf dem Pultdach von DachhakenAufSparrenTest: das
''' Bild des Dachs, in dem UserRoofComplete.UpdateBackground sie malt, wird neu gemalt.
''' </summary>
Public Class LastzonenAnzeigeTest

    <Fact>
    Public Sub Lastzonen_aus_dem_Menue_werden_gemalt()
        DachhakenAufSparrenTest.Legen(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)("Haken",
            Sub(elemente, dach)
                Dim vorher As Bitmap = CType(elemente.parentRoof.RoofFrame.BackgroundImage, Bitmap)
                elemente.ShowEinteilung(Nothing, EventArgs.Empty)
                Dim nachher As Bitmap = CType(elemente.parentRoof.RoofFrame.BackgroundImage, Bitmap)
                ' die Zonen liegen im Bild des Dachs: es unterscheidet sich vom Bild ohne sie
                Assert.Contains(Enumerable.Range(0, Math.Min(vorher.Width, nachher.Width) \ 4), Function(x) Enumerable.Range(0, Math.Min(vorher.Height, nachher.Height) \ 4).Any(Function(y) vorher.GetPixel(4 * x, 4 * y) <> nachher.GetPixel(4 * x, 4 * y)))
            End Sub)
    End Sub

End Class
