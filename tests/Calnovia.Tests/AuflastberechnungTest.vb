Imports System.Linq
Imports Calnovia.Montagesysteme
Imports Calnovia.Montagesysteme.Ausgangswerte
Imports Calnovia.Montagesysteme.Eingangswerte
Imports Xunit

' One class: the calculation keeps its data in module-level fields, so its tests must not run
' in parallel.
Public Class AuflastberechnungTest

    ' 4 modules per row, 3 rows, 10° tilt, landscape, on a building of 20 m x 10 m, 8 m high, with
    ' a 600 mm attic. Modules 1650 x 1000 mm (1.65 m²), 0.2 kN. Wind 0.5 kN/m².
    ' Factors: gamma_g,guenstig 0.9, gamma_g 1.35, gamma_q 1.5.
    Private Shared Function Konfiguration(ByVal p_Art As AluGridArt, ByVal p_Land As String, ByVal p_ModuleProReihe As Integer) As TestKonfiguration
        Return New TestKonfiguration With {
            .AluGridArt = p_Art,
            .Gebaeude = New TestGebaeude With {.Laenge = 20000, .Breite = 10000, .Hoehe = 8000, .AttikaHoehe = 600,
                                               .Randbereich = New TestRandbereich With {.AbstandObenUnten = 1000, .AbstandSeitlich = 1000}},
            .Lasten = New TestLasten With {.Windlast = 0.5, .Schneelast = 0.85},
            .Modulfeld = New TestModulfeld With {.ModuleProReihe = p_ModuleProReihe, .AnzahlReihen = 3, .Neigungswinkel = 10,
                                                 .Verschattungsabstand = 500, .Ausrichtung = Ausrichtung.Quer,
                                                 .Modulwerte = New TestModulwerte With {.Laenge = 1650, .Breite = 1000, .Hoehe = 35, .Gewichtskraft = 0.2}},
            .Sicherheitsbeiwerte = New TestSicherheitsbeiwerte With {.GammaGuenstig = 0.9, .GammaG = 1.35, .GammaQ = 1.5,
                                                                     .PsiW = 0.6, .PsiS = 0.5, .Grenzhoehe = 1000, .PsiS2 = 0.7},
            .Standort = New TestStandort With {.Land = p_Land, .Breitengrad = 50, .Laengengrad = 10}}
    End Function

    ' Eurocode, AluGrid: zones a to d take the suction of the monopitch roof at 10°:
    ' a cpe,10 H -0.8, b cpe,1 H -1.2, c cpe,1 G -2.0 + (-0.5 / 10) * 5 = -2.25,
    ' d cpe,1 F -2.6 + (-0.3 / 10) * 5 = -2.75; thrust cf,max at 10° = 0.5.
    ' Zone d: Cps = -2.75 * cos 10° = -2.70822, F = 2.70822 * 0.5 * 1.65 = 2.23428 kN,
    ' Req_g = 1.5 * 2.23428 / 0.9 - 0.2 = 3.52380 kN; thrust Cps = 0.5 * sin 10° = 0.08682,
    ' F = 0.07163 kN, Req_g = 1.5 * 0.07163 / (0.6 * 0.9) - 0.2 < 0, so 0.
    ' qk = (0.2 + 3.52380) / 1.65 = 2.25685 kN/m², qd = 1.35 * qk = 3.04675 kN/m².
    ' Colour key mitWindsafe_ab10Grad_AttikaKleiner100cm (Windsafe, 10°, attic 600 mm); on 3 x 4
    ' modules its presets leave (Farbe) Rot Grau Grau Rot / Rot Blau Blau Rot / Blau x 4, and
    ' Farbnummer is 3 - Farbe.
    <Fact>
    Public Sub Berechne_Eurocode_AluGrid()
        Dim ergebnis As IErgebnisAluGrid = Auflastberechnung.Auflastberechnung.Berechne(Konfiguration(AluGridArt.AluGrid, "Deutschland", 4))

        Dim zonen = ergebnis.Zonen.ToList()
        Assert.Equal({"a", "b", "c", "d"}, zonen.Select(Function(z) z.ZonenName).ToArray())
        Assert.Equal({-0.8, -1.2, -2.25, -2.75}, zonen.Select(Function(z) Math.Round(z.AbhebendeLasten.Cpi, 5)).ToArray())
        Dim d As IZone = zonen(3)
        Assert.Equal(-2.70822, d.AbhebendeLasten.Cps, 5)
        Assert.Equal(2.23428, d.AbhebendeLasten.F, 5)
        Assert.Equal(3.5238, d.AbhebendeLasten.Req_g, 4)
        Assert.Equal(0.5, d.Horizontalschub.Cpi, 5)
        Assert.Equal(0.07163, d.Horizontalschub.F, 5)
        Assert.Equal(0.0, d.Horizontalschub.Req_g)

        Dim lasten = ergebnis.Ersatzlasten.ToList()
        Assert.Equal({0, 1, 2, 3}, lasten.Select(Function(l) l.FarbNummer).ToArray())
        Assert.Equal(2.25685, lasten(3).qk, 5)
        Assert.Equal(3.04675, lasten(3).qd, 5)

        Assert.Equal(New Integer(,) {{1, 0, 0, 1}, {1, 2, 2, 1}, {2, 2, 2, 2}}, ergebnis.Farbnummern)
    End Sub

    ' "US" and "AU" both take the US wind loads: at 10° and 8 m (up to 18 m) cpNet gives
    ' a -0.9, b and c -1.7, d -2.6 and pressure 0.5.
    ' Zone d: Cps = -2.6 * cos 10° = -2.56050, F = 2.56050 * 0.825 = 2.11241 kN,
    ' Req_g = 1.5 * 2.11241 / 0.9 - 0.2 = 3.32069 kN, qk = 3.52069 / 1.65 = 2.13375 kN/m².
    <Theory>
    <InlineData("US")>
    <InlineData("AU")>
    Public Sub Berechne_US_WindLoads(ByVal p_Land As String)
        Dim ergebnis As IErgebnisAluGrid = Auflastberechnung.Auflastberechnung.Berechne(Konfiguration(AluGridArt.AluGrid, p_Land, 4))

        Dim zonen = ergebnis.Zonen.ToList()
        Assert.Equal({-0.9, -1.7, -1.7, -2.6}, zonen.Select(Function(z) Math.Round(z.AbhebendeLasten.Cpi, 5)).ToArray())
        Assert.Equal(0.5, zonen(0).Horizontalschub.Cpi, 5)
        Assert.Equal(3.32069, zonen(3).AbhebendeLasten.Req_g, 5)
        Assert.Equal(2.13375, ergebnis.Ersatzlasten.Last().qk, 5)
    End Sub

    ' AluGrid100 works on units of two modules: 4 modules per row give 2 units, each unit colours
    ' both of its columns. Key AluGrid100_AttikaKleiner100cm gives Blau everywhere on 3 x 2 units,
    ' so Farbnummer 3 - 1 = 2. An odd row (3 modules) is refused before any calculation.
    <Fact>
    Public Sub Berechne_AluGrid100_NurGeradeModulanzahlJeReihe()
        Dim ergebnis As IErgebnisAluGrid = Auflastberechnung.Auflastberechnung.Berechne(Konfiguration(AluGridArt.AluGrid100, "Deutschland", 4))
        Assert.Equal(New Integer(,) {{2, 2, 2, 2}, {2, 2, 2, 2}, {2, 2, 2, 2}}, ergebnis.Farbnummern)

        Dim ex = Assert.Throws(Of ArgumentException)(Function() Auflastberechnung.Auflastberechnung.Berechne(Konfiguration(AluGridArt.AluGrid100, "Deutschland", 3)))
        Assert.Equal("ModuleProReihe", ex.ParamName)
    End Sub

    ' US wind loads without Windsafe at a tilt of 60°, above the last grid angle 45°: the 30 to
    ' 45 segment is carried on. cf1 {..., 2.6, 2.6} stays 2.6; cf2 takes the lower of suction
    ' -2.5 + (0.2 / 15) * 30 = -2.1 and pressure -2.3 + (0.4 / 15) * 30 = -1.5, so -2.1.
    <Fact>
    Public Sub WindLoads_Neigung_ueber_45Grad()
        Dim windLoads As New WindLoads(60)
        Assert.Equal(2.6, windLoads.cf1(False, 10.0), 5)
        Assert.Equal(-2.1, windLoads.cf2(False, 10.0), 5)
    End Sub

End Class
