Imports System.Drawing
Imports Galnelio.Statik
Imports Xunit

Public Class ZoneEinteilungTest
    ' Pitched roof 10 m wide, 6 m along the slope, 8 m above ground, 30° pitch. Width and height
    ' are capped at 2 x 8 m = 16 m, so the width stays 10000 and the doubled height 12000:
    ' outer width 10000 / 4 = 2500, inner width 10000 / 10 = 1000,
    ' outer height 12000 / 4 / cos 30° = 3464.1, inner height 12000 / 10 / cos 30° = 1385.6.
    ' Roof from x 0 to 10000 and y 0 (ridge) to 6000 (eaves).
    <Fact>
    Public Sub Schraegdach_EckUndRandbereich()
        Dim zonen As New ZoneEinteilung(10000, 6000, 8000, 30)

        Assert.Equal(2500, zonen.BreiteAussen_mm, 3)
        Assert.Equal(1000, zonen.BreiteInnen_mm, 3)
        Assert.Equal(3464.102, zonen.HoeheAussen_mm, 3)
        Assert.Equal(1385.641, zonen.HoeheInnen_mm, 3)

        ' 500 from the left edge (< 1000) and 1000 above the eaves (< 3464): corner.
        Assert.True(zonen.IstInEckbereich(0, 10000, 0, 6000, New PointF(500, 5000)))
        ' Mid-width, 500 above the eaves (< 1385.6) and more than 2500 from both sides: edge, no corner.
        Assert.False(zonen.IstInEckbereich(0, 10000, 0, 6000, New PointF(5000, 5500)))
        Assert.True(zonen.IstInRandbereich(0, 10000, 0, 6000, New PointF(5000, 5500)))
        ' Middle of the roof: neither.
        Assert.False(zonen.IstInEckbereich(0, 10000, 0, 6000, New PointF(5000, 3000)))
        Assert.False(zonen.IstInRandbereich(0, 10000, 0, 6000, New PointF(5000, 3000)))
    End Sub

    ' A low building caps the zones: 2 m above ground caps the width at 4000 and the doubled
    ' height at 4000, so outer width 1000 and outer height 1000 / cos 30° = 1154.7.
    <Fact>
    Public Sub Schraegdach_GebaeudehoeheBegrenzt()
        Dim zonen As New ZoneEinteilung(10000, 6000, 2000, 30)

        Assert.Equal(1000, zonen.BreiteAussen_mm, 3)
        Assert.Equal(1154.701, zonen.HoeheAussen_mm, 3)
    End Sub

    ' Flat roof, same size, 8 m high, no pitch: a1 = min(0.2 x 8000, 0.1 x 6000) = 600 for the
    ' outer width and a2 = min(1600, 0.1 x 10000) = 1000 for the outer height; the inner sizes
    ' stay those of the pitched rule at 0°: 1000 and 1200. A point 500 below the top edge in the
    ' middle lies in the top strip (< 1200), which only the flat roof has.
    <Fact>
    Public Sub Flachdach_RandOben()
        Dim zonen As New ZoneEinteilungFlachdach(10000, 6000, 8000, 0)

        Assert.Equal(600, zonen.BreiteAussen_mm, 3)
        Assert.Equal(1000, zonen.HoeheAussen_mm, 3)
        Assert.Equal(1200, zonen.HoeheInnen_mm, 3)
        Assert.True(zonen.IstInRandbereich(0, 10000, 0, 6000, New PointF(5000, 500)))
        Assert.False(New ZoneEinteilung(10000, 6000, 8000, 0).IstInRandbereich(0, 10000, 0, 6000, New PointF(5000, 500)))
    End Sub

    ' The drawing paints the zones of a gable roof 10 m x 6 m, 8 m above ground, 30° pitch, in
    ' the load-zone colours of its colour settings: the edge strips (BelastungszoneLaengs) and
    ' the corners (BelastungszoneEcke, here set apart as red) both appear on the picture.
    <Fact>
    Public Sub Satteldach_ZonenGezeichnet()
        Using fenster As New Windows.Forms.Form(), dach As New Galnelio.Dachzeichnung.UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As New Galnelio.Dachzeichnung.Data.Dachzeichnung()
            daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(10000, 0)),
                New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(10000, 6000)),
                New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 6000))}
            daten.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            daten.Gebaeudehoehe = 8000
            daten.DachNeigung_grad = 30
            dach.DatenZeichnung = daten
            dach.importDatenAusDatenDachzeichnung(daten)
            Dim farben As New Galnelio.Dachzeichnung.Farbeinstellungen()
            farben.BelastungszoneEcke = Color.Red
            dach.farbEinstellung = farben

            Dim groesse As Size = dach.RoofFrame.Bounds.Size
            Using bild As New Bitmap(groesse.Width, groesse.Height), grafik As Graphics = Graphics.FromImage(bild)
                grafik.Clear(Color.White)
                dach.RoofElemente1.DrawEinteilungCalnovia(grafik)
                Dim rand As Integer = 0, ecke As Integer = 0
                For x As Integer = 0 To bild.Width - 1
                    For y As Integer = 0 To bild.Height - 1
                        Dim farbe As Color = bild.GetPixel(x, y)
                        If farbe.ToArgb() = Color.Red.ToArgb() Then ecke += 1
                        If farbe.ToArgb() = farben.BelastungszoneLaengs.ToArgb() Then rand += 1
                    Next
                Next
                Assert.True(rand > 0)
                Assert.True(ecke > 0)
            End Using
        End Using
    End Sub
End Class
