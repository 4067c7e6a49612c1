' Checks the length and weight converters, which turn values between a base unit and the chosen
' display unit, and the entries they offer. Also checks that a Unit written to XML and read back
' keeps its text keys and decimal places.
Imports System.IO
Imports System.Xml
Imports Galnelio.Controls
Imports Galnelio.Typ
Imports Xunit

Public Class UnitConverterTest

    <Fact>
    Public Sub LaengeInMeterUndZurueck()
        Dim conv As New UnitConverterLaengeneinheiten()
        conv.DisplayUnit = Unit.m
        ' 1500 mm * 0.001 = 1.5 m
        Assert.Equal(1.5D, conv.convertValueToDisplayUnit(1500D))
        ' 1.5 m / 0.001 = 1500 mm
        Assert.Equal(1500D, conv.convertValueToBaseUnit(1.5D))
        ' 25 mm * 0.1 = 2.5 cm; an article unit MILLIMETER_DREI_NKST is the base unit (factor 1)
        conv.DisplayUnit = Unit.cm
        Assert.Equal(2.5D, conv.convertValueToDisplayUnit(25D))
        conv.DisplayUnit = Unit.MILLIMETER_DREI_NKST
        Assert.Equal(25D, conv.convertValueToDisplayUnit(25D))
    End Sub

    <Fact>
    Public Sub GewichtInKilogrammUndTonnen()
        Dim conv As New UnitConverterGewichte()
        ' A new weight converter already displays in grams, and as the very Unit.g instance.
        Assert.Same(Unit.g, conv.DisplayUnit)
        conv.DisplayUnit = Unit.kg
        ' 2500 g * 0.001 = 2.5 kg
        Assert.Equal(2.5D, conv.convertValueToDisplayUnit(2500D))
        conv.DisplayUnit = Unit.t
        ' 2500 g * 0.000001 = 0.0025 t
        Assert.Equal(0.0025D, conv.convertValueToDisplayUnit(2500D))
    End Sub

    <Fact>
    Public Sub TrennlinienSindEigeneEintraege()
        ' header entry, mm, cm, m and one separator: both empty units are kept (factor -1)
        Dim conv As New UnitConverterLaengeneinheiten()
        Assert.Equal(5, conv.Units.Count)
        Assert.Equal(2, conv.Units.Values.Where(Function(f) f = -1D).Count())
        ' Two new, empty units do not count as equal, which fits both empty entries standing
        ' separately in Units.
        Assert.False(Unit.Equals(New Unit(), New Unit()))
    End Sub

    <Fact>
    Public Sub GeleseneEinheitKenntTexteUndNachkommastellen()
        Dim sw As New StringWriter()
        ' WriteXml writes only the content, so the test supplies the enclosing element itself;
        ' MoveToContent later puts the reader on it before ReadXml.
        Using w As XmlWriter = XmlWriter.Create(sw)
            w.WriteStartElement("Einheit")
            Unit.METER_ZWEI_NKST.WriteXml(w)
            w.WriteEndElement()
        End Using
        Dim gelesen As New Unit()
        Using r As XmlReader = XmlReader.Create(New StringReader(sw.ToString()))
            r.MoveToContent()
            gelesen.ReadXml(r)
        End Using
        Assert.True(gelesen = Unit.METER_ZWEI_NKST)
        ' Equality tells apart the two meter units by their decimal places, even though their
        ' short text keys match.
        Assert.False(gelesen = Unit.METER_DREI_NKST)
        Assert.Equal(2, gelesen.Decimals)
        Assert.Equal(Unit.METER_DREI_NKST.TextKeyKurz, gelesen.TextKeyKurz)
    End Sub

End Class
