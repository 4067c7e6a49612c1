Imports Galnelio.Verschattung.Sonnenstandsalgorithmus
Imports Xunit

Public Class SonnenstandTest
    ' 21 June, 12:00 at 50° N, 15° E, UTC+1: declination about +23.44°, the clock is within a
    ' minute of true noon, so the sun stands at 90 - 50 + 23.44 = 63.44° almost due south.
    <Fact>
    Public Sub DIN5034Teil2_MittagshoeheAmSommeranfang()
        Dim azimut, hoehe As Double
        SonnenstandsalgorithmusEnum.DIN5034TEIL2.SunPosition(azimut, hoehe, New Date(2026, 6, 21, 12, 0, 0), 50, 15, 1)
        Assert.InRange(hoehe, 63.0, 63.9)
        Assert.InRange(azimut, 178.0, 182.0)
    End Sub

    ' Same place and day. By hand: at 12:00 UTC+1 and 15° E mean solar time is 12:00; the
    ' equation of time on 21 June is about -1.8 min, so true solar time is 11:58.2 and the hour
    ' angle H = -1.8 min * 0.25°/min = -0.45°. Height 90 - 50 + 23.44 = 63.44° (H lowers it by
    ' under 0.01°, refraction at 63° adds 58"/tan 63.4° = 0.008°). Near noon the azimuth moves
    ' by H * cos(decl) / sin(lat - decl) = -0.45 * 0.917 / 0.446 = -0.93°, so it is 179.07°.
    ' Morning and afternoon (8:00, 16:00, about 36.6° and 37.1° high) are compared with
    ' DIN5034Teil2: these algorithms differ by a few hundredths of a degree, DIN 5034's short
    ' series by up to about 0.2°.
    <Fact>
    Public Sub SUNAE_StandAmSommeranfang()
        PruefeGegenHandwertUndDIN(SonnenstandsalgorithmusEnum.SUNAE)
    End Sub

    <Fact>
    Public Sub SolPos_StandAmSommeranfang()
        PruefeGegenHandwertUndDIN(SonnenstandsalgorithmusEnum.SOLPOS)
    End Sub

    Private Shared Sub PruefeGegenHandwertUndDIN(p_Algorithmus As Sonnenstandsalgorithmus)
        Dim azimut, hoehe As Double
        p_Algorithmus.SunPosition(azimut, hoehe, New Date(2026, 6, 21, 12, 0, 0), 50, 15, 1)
        Assert.InRange(hoehe, 63.35, 63.55)
        Assert.InRange(azimut, 178.8, 179.4)

        For Each stunde As Integer In {8, 16}
            Dim zeit As New Date(2026, 6, 21, stunde, 0, 0)
            Dim azimutDIN, hoeheDIN As Double
            p_Algorithmus.SunPosition(azimut, hoehe, zeit, 50, 15, 1)
            SonnenstandsalgorithmusEnum.DIN5034TEIL2.SunPosition(azimutDIN, hoeheDIN, zeit, 50, 15, 1)
            Assert.InRange(hoehe - hoeheDIN, -0.3, 0.3)
            Assert.InRange(azimut - azimutDIN, -0.3, 0.3)
        Next
        ' Morning sun stands east of south, afternoon sun west.
        p_Algorithmus.SunPosition(azimut, hoehe, New Date(2026, 6, 21, 8, 0, 0), 50, 15, 1)
        Assert.InRange(azimut, 95.5, 97.5)
    End Sub

    ' Auckland (36.85° S, 174.76° E) in summer time, UTC+13: 21 December 13:00 is 00:00 UTC and
    ' about 11:41 true solar time, so the sun stands near 90 - 36.85 - 23.44 = 29.7° from the
    ' zenith, north of the site; DIN5034Teil2 takes the offset as given.
    <Fact>
    Public Sub SolPos_ZeitzoneUeberZwoelfStunden()
        Dim azimut, hoehe, azimutDIN, hoeheDIN As Double
        Dim zeit As New Date(2026, 12, 21, 13, 0, 0)
        SonnenstandsalgorithmusEnum.SOLPOS.SunPosition(azimut, hoehe, zeit, -36.85, 174.76, 13)
        SonnenstandsalgorithmusEnum.DIN5034TEIL2.SunPosition(azimutDIN, hoeheDIN, zeit, -36.85, 174.76, 13)
        Assert.InRange(hoehe, 74.0, 77.0)
        Assert.InRange(hoehe - hoeheDIN, -0.3, 0.3)
        Assert.InRange(azimut - azimutDIN, -1.0, 1.0)
    End Sub
End Class
