Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Datentypen
Imports Galnelio.Elektrotechnik
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Typ
Imports Xunit

Public Class AuslegungTest

    ''' <summary>
    ''' Leitungsverlust einer Kupferleitung, von Hand: R = 2 * 25 m / (4 mm² * 56 m/(Ohm·mm²))
    ''' = 50 / 224 = 0,2232 Ohm (Hin- und Rückleiter); bei 8 A ist P = 8² * 0,2232 = 14,29 W.
    ''' </summary>
    <Fact>
    Public Sub Leitungsverlust_Kupfer_von_Hand()
        Dim r As Decimal = Leitungswiderstand.getLeitungswiderstand_Ohm(2 * 25D, 4D, Kabelmaterial.KUPFER)
        Assert.Equal(0.2232D, Math.Round(r, 4))
        Dim p As Decimal = ACBerechnungen.getVerlusteLeitung_W(8D, r)
        Assert.Equal(14.29D, Math.Round(p, 2))
    End Sub

    ''' <summary>
    ''' Bei 70 °C steigt der Widerstand des Kupfers um 1 + 0,0039 * 50 = 1,195:
    ''' 0,2232 * 1,195 = 0,2667 Ohm; Aluminium (Kappa 35) hat bei 20 °C 50 / 140 = 0,3571 Ohm.
    ''' </summary>
    <Fact>
    Public Sub Leitungswiderstand_Temperatur_und_Material()
        Assert.Equal(0.2667D, Math.Round(Leitungswiderstand.getLeitungswiderstand_Ohm(50D, 4D, Kabelmaterial.KUPFER, 70D), 4))
        Assert.Equal(0.3571D, Math.Round(Leitungswiderstand.getLeitungswiderstand_Ohm(50D, 4D, Kabelmaterial.ALUMINIUM), 4))
        Assert.Equal(0D, Leitungswiderstand.getLeitungswiderstand_Ohm(50D, 0D, Kabelmaterial.KUPFER))
    End Sub

End Class
