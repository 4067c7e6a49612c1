Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Galnelio.Verschattung
Imports Galnelio.Verschattung.Sonnenstandsalgorithmus
Imports Galnelio.Zeichnung.Verschattung
Imports Xunit

Public Class VerschattungTest

    ''' <summary>
    ''' The drawing of a roof 8 m x 10 m with the program's own chimney as the drawing creates it:
    ''' 1 m x 1 m, 1.5 m high, at x 4 m, y 1 m on the roof (x along the eaves, y up the slope).
    ''' </summary>
    Private Shared Function DachMitKamin(ByRef r_Kamin As IShady) As Galnelio.Dachzeichnung.Data.Dachzeichnung
        Dim dach As New Galnelio.Dachzeichnung.Data.Dachzeichnung()
        dach.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint)
        For Each ecke_m As PointF In {New PointF(0, 0), New PointF(8, 0), New PointF(8, 10), New PointF(0, 10)}
            Dim punkt As New Galnelio.Dachzeichnung.Data.RoofPoint(dach.ListeDachEckpunkte.Count + 1, "", New PointF(ecke_m.X * 1000, ecke_m.Y * 1000))
            punkt.ListeEckpunkteVonLinksUnten_m.Add(ecke_m)
            dach.ListeDachEckpunkte.Add(punkt)
        Next
        r_Kamin = dach.createDachobjekt(1, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin", 400, 100, 1, 1, 0, 1.5D, 0)
        Return dach
    End Function

    ' South roof (azimuth 180°) pitched 30° at 50° N, 15° E, UTC+1, at noon. The module field lies
    ' up the slope of the chimney: x 2..7 m, y 2.8..5.8 m. KaminEckig gives its lower edge (y 1)
    ' the height 1.5 m and its upper edge (y 2) 1.5 - 1 sin 30° = 1.0 m; that upper top edge
    ' casts the shadow on the field: it lies 1.0 sin 30° = 0.5 m up the slope and
    ' 1.0 cos 30° = 0.87 m above the roof.
    ' 21 December: sun 90 - 50 - 23.44 = 16.6° high, 46.6° over the roof plane, so the shadow
    ' reaches 0.5 + 0.87 / tan 46.6° = 1.32 m beyond y 2, to y = 3.32: the strip y 2.8..3.32
    ' over the chimney's width x 4..5 is shaded, 0.52 m² of 15 m², about 3.5 %.
    ' 21 June: sun 63.4° high, 93.4° over the roof plane (just past the perpendicular), so the
    ' shadow reaches only 0.5 - 0.87 tan 3.4° = 0.45 m, to y = 2.45, short of the field: 0 %.
    <Fact>
    Public Sub DoCalcShading_KaminVorModulfeld_DezemberMehrAlsJuni()
        Dim anteilDezember As Double = Verschattungsanteil(New Date(2026, 12, 21, 12, 0, 0))
        Dim anteilJuni As Double = Verschattungsanteil(New Date(2026, 6, 21, 12, 0, 0))

        Assert.InRange(anteilDezember, 0.025, 0.045)
        Assert.Equal(0.0, anteilJuni, 3)
        Assert.True(anteilDezember > anteilJuni)
    End Sub

    ' A shed dormer 2 m wide, 1 m deep and 1 m high on a roof without slope (a flat roof) gives its
    ' corners for the shading, the raised top edge at its height.
    <Fact>
    Public Sub Schleppgaube_OhneDachneigung_PunkteMitHoehe()
        Dim gaube As New Galnelio.Dachzeichnung.Data.Schleppgaube(1, "", Nothing, False, 1D, 1D, 2D, 1D, 1D)

        Dim punkte As List(Of Point3D) = gaube.getTempListePunkte3DMitZ_m(Nothing, 0)

        Assert.True(punkte.Count >= 6)
        Assert.Equal(1D, punkte(punkte.Count - 1).Z)
    End Sub

    Private Shared Function Verschattungsanteil(p_Zeitpunkt As Date) As Double
        Dim kamin As IShady = Nothing
        Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = DachMitKamin(kamin)
        Dim schatten As Galnelio.Dachzeichnung.Data.Shadow = ModVerschattung.doCalcShading(1, 50, 15, 0, 0,
            SonnenstandsalgorithmusEnum.DIN5034TEIL2, Math.PI, Math.PI / 6, 8, 10, 8, kamin, p_Zeitpunkt, dach.ListeDachEckpunkte)

        Dim modulfeld_cm As New RectangleF(200, 280, 500, 300)
        Dim schattenAufModulen As Region = schatten.ShadowRegion_cm.Clone()
        schattenAufModulen.Intersect(modulfeld_cm)
        Dim flaeche_cm2 As Double = 0
        For Each streifen As RectangleF In schattenAufModulen.GetRegionScans(New Matrix())
            flaeche_cm2 += streifen.Width * streifen.Height
        Next
        Return flaeche_cm2 / (modulfeld_cm.Width * modulfeld_cm.Height)
    End Function
End Class
