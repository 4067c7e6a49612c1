Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Galnelio.Verschattung
Imports Galnelio.Verschattung.Sonnenstandsalgorithmus
Imports Galnelio.Zeichnung.Verschattung
Imports Xunit

Public Class VerschattungTest

    ''' <summary>
    ''' A chimney 1 m x 1 m, 1.5 m high (plumb), standing at x 4..5 m, y 1..2 m on the roof
    ''' (x along the eaves, y up the slope).
    ''' </summary>
    Private Class Kamin
        Implements IShady

        Public Function getPoints3DAnticlockwise_m(p_HauptDachFirstHoehe_m As Double, p_HauptDachBreite_m As Double, p_HauptDachTiefe_m As Double, p_Neigung_bogenmass As Double) As Point3D() Implements IShady.getPoints3DAnticlockwise_m
            Return {New Point3D(4, 1, 1.5), New Point3D(5, 1, 1.5), New Point3D(5, 2, 1.5), New Point3D(4, 2, 1.5)}
        End Function

        Public Function getPoints3DClockwise_m(p_HauptDachFirstHoehe_m As Double, p_HauptDachBreite_m As Double, p_HauptDachTiefe_m As Double, p_Neigung_bogenmass As Double) As Point3D() Implements IShady.getPoints3DClockwise_m
            Return {New Point3D(4, 1, 1.5), New Point3D(4, 2, 1.5), New Point3D(5, 2, 1.5), New Point3D(5, 1, 1.5)}
        End Function

        Public Function getShadyID() As String Implements IShady.getShadyID
            Return ModVerschattung.getShadyIDDachobjekt(1)
        End Function

        Public Function getFurtherShadyObjects() As IShady() Implements IShady.getFurtherShadyObjects
            Return Nothing
        End Function
    End Class

    ' South roof (azimuth 180°) pitched 30° at 50° N, 15° E, UTC+1, at noon. The module field lies
    ' up the slope of the chimney: x 2..7 m, y 2.8..5.8 m. The chimney top is 1.5 sin 30° = 0.75 m
    ' up the slope and 1.5 cos 30° = 1.3 m above the roof.
    ' 21 December: sun 90 - 50 - 23.44 = 16.6° high, 46.6° over the roof plane, so the shadow
    ' reaches 0.75 + 1.3 / tan 46.6° = 1.98 m beyond the chimney, to y = 3.98: the strip
    ' y 2.8..3.98 over the chimney's width x 4..5 is shaded, 1.18 m² of 15 m², about 8 %.
    ' 21 June: sun 63.4° high, 93.4° over the roof plane (just past the perpendicular), so the
    ' shadow reaches only 0.75 - 1.3 tan 3.4° = 0.67 m, to y = 2.67, short of the field: 0 %.
    <Fact>
    Public Sub DoCalcShading_KaminVorModulfeld_DezemberMehrAlsJuni()
        Dim anteilDezember As Double = Verschattungsanteil(New Date(2026, 12, 21, 12, 0, 0))
        Dim anteilJuni As Double = Verschattungsanteil(New Date(2026, 6, 21, 12, 0, 0))

        Assert.InRange(anteilDezember, 0.06, 0.1)
        Assert.Equal(0.0, anteilJuni, 3)
        Assert.True(anteilDezember > anteilJuni)
    End Sub

    Private Shared Function Verschattungsanteil(p_Zeitpunkt As Date) As Double
        Dim schatten As Galnelio.Dachzeichnung.Data.Shadow = ModVerschattung.doCalcShading(1, 50, 15, 0, 0,
            SonnenstandsalgorithmusEnum.DIN5034TEIL2, Math.PI, Math.PI / 6, 8, 10, 8, New Kamin(), p_Zeitpunkt, False)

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
