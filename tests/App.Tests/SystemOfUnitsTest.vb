Imports Galnelio.Typ
Imports Xunit

Public Class SystemOfUnitsTest

    <Fact>
    Public Sub GleichwertigeEinheitImAnderenSystem()
        Assert.Same(Unit.INCH_DREI_NKST, SystemOfUnits.getEqualToUnit(Unit.MILLIMETER_DREI_NKST, SystemOfUnits.enumSystemOfUnits.Imperial))
        Assert.Same(Unit.MEILE_DREI_NKST, SystemOfUnits.getEqualToUnit(Unit.KILOMETER_DREI_NKST, SystemOfUnits.enumSystemOfUnits.Imperial))
        Assert.Same(Unit.METER_DREI_NKST, SystemOfUnits.getEqualToUnit(Unit.YARD_DREI_NKST, SystemOfUnits.enumSystemOfUnits.Metrisch))
        ' mm of the length converter is the same unit as MILLIMETER_DREI_NKST
        Assert.Same(Unit.INCH_DREI_NKST, SystemOfUnits.getEqualToUnit(Unit.mm, SystemOfUnits.enumSystemOfUnits.Imperial))
    End Sub

    <Fact>
    Public Sub OhneGegenstueckNothing()
        ' a unit asked for the system it already belongs to, a unit outside the four pairs, no unit
        Assert.Null(SystemOfUnits.getEqualToUnit(Unit.INCH_DREI_NKST, SystemOfUnits.enumSystemOfUnits.Imperial))
        Assert.Null(SystemOfUnits.getEqualToUnit(Unit.STUECK, SystemOfUnits.enumSystemOfUnits.Imperial))
        Assert.Null(SystemOfUnits.getEqualToUnit(Nothing, SystemOfUnits.enumSystemOfUnits.Metrisch))
    End Sub

    <Fact>
    Public Sub NamenUndZurueck()
        Assert.Equal(New String() {"Metrisch", "Imperial"}, SystemOfUnits.getSystemOfUnits())
        Assert.Equal(SystemOfUnits.enumSystemOfUnits.Imperial, SystemOfUnits.getEnumToSystemOfUnit("Imperial"))
        ' an unknown name gives the first value, Metrisch
        Assert.Equal(SystemOfUnits.enumSystemOfUnits.Metrisch, SystemOfUnits.getEnumToSystemOfUnit("Zoll"))
    End Sub

End Class
