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
End Class
