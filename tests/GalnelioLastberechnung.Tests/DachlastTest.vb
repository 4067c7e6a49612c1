Imports System.Globalization
Imports Galnelio.Lastberechnung
Imports Galnelio.Statik
Imports Galnelio.Typ.Statik
Imports Xunit

Public Class DachlastTest

    ' DE site of LastberechnungAllgemeinTest: roof snow 0.68 kN/m², wind 0.65 kN/m²; module 1700 mm.
    ' Snow: 0.68 * cos 30° = 0.588897 per m² of roof; times 1.7 m / 2 = 0.500563, split into
    ' Z = * cos 30° = 0.4335 and Y = * sin 30° = 0.250281 kN/m.
    ' Wind, gable roof 30° (EN 1991-1-4 tables 7.4a/b as the resource gives them): edge zones
    ' F/G/J at 0° -0.5/-0.5/-0.5 and pressure +0.7/+0.7/0.0, F/G at 90° -1.1/-1.4 -> max 0.7,
    ' min -1.4 -> 0.455 and -0.91; middle zones H/I at 0° -0.2/-0.4 and +0.4/0.0, at 90° -0.8/-0.5
    ' -> max 0.4, min -0.8 -> 0.26 and -0.52. e = min(12, 2 * 10) = 12 and min(8, 20) = 8.
    ' Vertical load: 0.588897 + 0.455 = 1.043897 (edge), 0.588897 + 0.26 = 0.848897 (middle).
    <Fact>
    Public Sub Satteldach_ModulLasten()
        Dim standort As New Standort(2, 200, 0, 2, 1, 50, False)
        Dim dach As Dach = LastberechnungAllgemeinTest.Satteldach30()
        Dim last As New LastberechnungAllgemein(New CultureInfo("de"), standort, dach, True, False)
        Dim modul As New PVModul() With {.Laenge_mm = 1700, .Breite_mm = 1000, .Neigung_Grad = 30}

        Dim dachlast As New Dachlast(last, dach, modul)

        Assert.Equal(0.4335, CDbl(dachlast.Schneelast_Z_kN_m), 6)
        Assert.Equal(0.250281, CDbl(dachlast.Schneelast_Y_kN_m), 6)
        Assert.Equal(0.455, CDbl(dachlast.WindLastRandbereichMaximum_kN_pro_m2), 6)
        Assert.Equal(-0.91, CDbl(dachlast.WindLastRandbereichMinimum_kN_pro_m2), 6)
        Assert.Equal(0.26, CDbl(dachlast.WindLastMittelbereichMaximum_kN_pro_m2), 6)
        Assert.Equal(-0.52, CDbl(dachlast.WindLastMittelbereichMinimum_kN_pro_m2), 6)
        Assert.Equal(New Decimal() {12D, 8D}, dachlast.e)
        Assert.Equal(1.043897, dachlast.SenkrechteBelastungJeMeterRandBereich_kN_pro_m2, 6)
        Assert.Equal(0.848897, dachlast.SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2, 6)
    End Sub

    ' Flat roof with sharp eaves, same DE site (shape factor 0.8 at 0° -> 0.68, wind 0.65).
    ' Wind (table 7.2): edge F -1.8 / G -1.2 -> max -0.78, min -1.17; middle 0.2, 0.2, H -0.7
    ' -> max 0.13, min -0.455; only e(0) = min(12, 20) = 12 is set.
    ' The snow split uses the roof tilt 0°: Z = 0.68 * 1.7 / 2 = 0.578, Y = 0. The vertical load
    ' uses the module tilt 20° instead: 0.68 * cos 20° = 0.638991; the negative edge pressure
    ' counts as 0 -> edge 0.638991, middle 0.638991 + 0.13 = 0.768991.
    <Fact>
    Public Sub Flachdach_ModulneigungStattDachneigung()
        Dim standort As New Standort(2, 200, 0, 2, 1, 50, False)
        Dim dach As New Dach(0, 12, 8, 10, 0, 0, Dachtyp.Flachdach, 10, TraufbereichTyp.FlachdachScharfkantig)
        Dim last As New LastberechnungAllgemein(New CultureInfo("de"), standort, dach, True, False)
        Dim modul As New PVModul() With {.Laenge_mm = 1700, .Breite_mm = 1000, .Neigung_Grad = 20}

        Dim dachlast As New Dachlast(last, dach, modul)

        Assert.Equal(0.578, CDbl(dachlast.Schneelast_Z_kN_m), 6)
        Assert.Equal(0.0, CDbl(dachlast.Schneelast_Y_kN_m), 6)
        Assert.Equal(-0.78, CDbl(dachlast.WindLastRandbereichMaximum_kN_pro_m2), 6)
        Assert.Equal(-1.17, CDbl(dachlast.WindLastRandbereichMinimum_kN_pro_m2), 6)
        Assert.Equal(0.13, CDbl(dachlast.WindLastMittelbereichMaximum_kN_pro_m2), 6)
        Assert.Equal(-0.455, CDbl(dachlast.WindLastMittelbereichMinimum_kN_pro_m2), 6)
        Assert.Equal(New Decimal() {12D, 0D}, dachlast.e)
        Assert.Equal(0.0, dachlast.WinddruckMassgebendRandbereich_kN_pro_m2)
        Assert.Equal(0.638991, dachlast.SenkrechteBelastungJeMeterRandBereich_kN_pro_m2, 6)
        Assert.Equal(0.768991, dachlast.SenkrechteBelastungJeMeterMittelBereich_kN_pro_m2, 6)
    End Sub

End Class
