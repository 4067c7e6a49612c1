Imports System.Globalization
Imports Galnelio.Lastberechnung
Imports Galnelio.Statik
Imports Galnelio.Typ.Statik
Imports Xunit

Public Class LastberechnungAllgemeinTest

    ''' <summary>Gable roof 30°, 12 m x 8 m, 10 m above ground, as 008's Konverter builds it.</summary>
    Friend Shared Function Satteldach30() As Dach
        Return New Dach(30, 12, 8, 10, 0, 0, Dachtyp.Satteldach, 10, TraufbereichTyp.TYP2UND3)
    End Function

    ' DE, site 200 m, snow zone index 2 (zone 2), wind zone index 1, terrain category 2.
    ' Shape factor: 30° is not above 30° + 0.01 -> 0.8.
    ' Ground snow: zone 2 below 286 m is fixed at 0.85 kN/m² (factor 1, no lowland) -> roof 0.85 * 0.8 = 0.68.
    ' Wind: qref(zone 1) = 0.3906; category 0-2 at 10 m: 2.3 * 0.3906 * (10/10)^0.27 = 0.89838;
    ' building up to 25 m uses the simplified table (category <> 0, zone 1, up to 10 m) = 0.65,
    ' which is lower and so wins -> 0.65 kN/m².
    <Fact>
    Public Sub DE_SchneeUndWindlast()
        Dim standort As New Standort(2, 200, 0, 2, 1, 50, False)
        Dim last As New LastberechnungAllgemein(New CultureInfo("de"), standort, Satteldach30(), True, False)

        Assert.Equal("DE", last.Norm)
        Assert.Equal(0.8D, last.FormFaktorWert)
        Assert.Equal(0.85, CDbl(last.SchneelastAmBodenWert_kN_pro_m2), 6)
        Assert.Equal(0.68, CDbl(last.SchneelastWert_kN_pro_m2), 6)
        Assert.Equal(0.65, CDbl(last.WindlastWert_kN_pro_m2), 6)
        Assert.Equal(1.33, CDbl(last.Gesamtlast_kN_pro_m2), 6)
    End Sub

    ' AT (culture name "ar"), site 728 m, snow zone index 1 (factor 2), wind zone index 0
    ' (vb0 = 20 m/s), terrain category 0.
    ' Ground snow: (0.642 * 2 + 0.009) * (1 + (728/728)²) = 1.293 * 2 = 2.586; shape factor 0.8
    ' -> roof 2.0688 kN/m².
    ' Wind: 10 m is above the category-0 limit of 5 m, so qp = (1 + 7 * cr2) * 0.625 * vm² / 1000
    ' with cr2 = 0.18 * 1^-0.15 = 0.18 and vm = 20 * sqrt(1^0.3) = 20:
    ' 2.26 * 0.625 * 400 / 1000 = 0.565 kN/m².
    <Fact>
    Public Sub AT_SchneeUndWindlast()
        Dim standort As New Standort(0, 728, 0, 1, 0, 47, False)
        Dim last As New LastberechnungAllgemein(New CultureInfo("ar"), standort, Satteldach30(), True, False)

        Assert.Equal("AT", last.Norm)
        Assert.Equal(2.586, CDbl(last.SchneelastAmBodenWert_kN_pro_m2), 6)
        Assert.Equal(2.0688, CDbl(last.SchneelastWert_kN_pro_m2), 6)
        Assert.Equal(0.565, CDbl(last.WindlastWert_kN_pro_m2), 6)
    End Sub

    ' GB with the new rules (culture "en", useGB_Neu), site 110 m, snow zone index 1 (factor 2),
    ' wind zone index 0 (22 m/s), terrain category 2.
    ' Shape factor: 30° lies in (15°, 30°] -> 0.8 + 0.4 * (30 - 15) / 15 = 1.2.
    ' Ground snow: 0.15 + (0.1 * 2 + 0.05) + (110 + 100) / 525 = 0.15 + 0.25 + 0.4 = 0.8 -> roof 0.96.
    ' Wind (CZ formula): altitude factor 1 + 0.001 * 110 = 1.11 -> vb = 22 * 1.11 = 24.42;
    ' kr = 0.19, cr = 0.19 * ln(10 / 0.05) = 1.00668, Iv = kr / cr = 0.188739, vm = 24.5831;
    ' qp = (1 + 7 * 0.188739) * 0.625 * 24.5831² / 1000 = 0.87672 kN/m².
    <Fact>
    Public Sub GB_NEU_SchneeUndWindlast()
        Dim standort As New Standort(2, 110, 20, 1, 0, 52, False)
        Dim last As New LastberechnungAllgemein(New CultureInfo("en"), standort, Satteldach30(), True, False)

        Assert.Equal("GB", last.Norm)
        Assert.Equal(1.2, CDbl(last.FormFaktorWert), 6)
        Assert.Equal(0.8, CDbl(last.SchneelastAmBodenWert_kN_pro_m2), 6)
        Assert.Equal(0.96, CDbl(last.SchneelastWert_kN_pro_m2), 6)
        Assert.Equal(0.87672, CDbl(last.WindlastWert_kN_pro_m2), 4)
    End Sub

    ''' <summary>A culture that only carries the name the load calculation switches on.</summary>
    Private Class Kultur
        Inherits CultureInfo
        Private ReadOnly m_Name As String
        Public Sub New(ByVal p_Name As String)
            MyBase.New("")
            m_Name = p_Name
        End Sub
        Public Overrides ReadOnly Property Name As String
            Get
                Return m_Name
            End Get
        End Property
    End Class

    ' Each culture name picks its own country's rules. One site (category 2, 110 m, 5 km from
    ' the coast, snow and wind zone index 1) and the 30° gable roof; the ground snow load tells
    ' the rule sets apart (CZ and SK share theirs). "en" without useGB_Neu takes the old GB rules.
    ' A culture without rules computes nothing.
    <Fact>
    Public Sub Laenderweiche_WaehltRegelnNachKultur()
        Dim faelle As Object(,) = {
            {"de", True, "DE", 0.8125},
            {"ar", True, "AT", 1.32252},
            {"ch", True, "CH", Nothing},
            {"fr", True, "FR", 0.45},
            {"es", True, "ES", 0.455},
            {"it", True, "IT", 1.15},
            {"cs", True, "SK", 1.05},
            {"en", True, "GB", 0.8},
            {"en", False, "GB", 0.2},
            {"li", True, "LI", Nothing},
            {"tr", True, "SK", 0.75},
            {"pl", True, "PL", 0.9},
            {"nl", True, "NL", 0.7},
            {"be-BE", True, "BE", 0.51167},
            {"sk", True, "SK", 1.05},
            {"gr", True, "SK", Nothing}}

        Dim ergebnisse As New Dictionary(Of String, Decimal)
        For i As Integer = 0 To faelle.GetUpperBound(0)
            Dim name As String = CStr(faelle(i, 0))
            Dim standort As New Standort(2, 110, 5, 1, 1, 50, False)
            Dim last As New LastberechnungAllgemein(New Kultur(name), standort, Satteldach30(), CBool(faelle(i, 1)), False)

            Assert.Equal(CStr(faelle(i, 2)), last.Norm)
            Assert.True(last.SchneelastWert_kN_pro_m2 > 0, name)
            Assert.True(last.WindlastWert_kN_pro_m2 > 0, name)
            If faelle(i, 3) IsNot Nothing Then
                Assert.Equal(CDbl(faelle(i, 3)), CDbl(last.SchneelastAmBodenWert_kN_pro_m2), 5)
            End If
            ergebnisse(name & CStr(faelle(i, 1))) = last.SchneelastAmBodenWert_kN_pro_m2
        Next
        ' LI builds on the Swiss snow rules; Greece has rules of its own.
        Assert.Equal(ergebnisse("chTrue"), ergebnisse("liTrue"))
        Assert.NotEqual(ergebnisse("skTrue"), ergebnisse("grTrue"))

        Dim ohneRegeln As New LastberechnungAllgemein(New Kultur("ja"), New Standort(2, 110, 5, 1, 1, 50, False), Satteldach30(), True, False)
        Assert.Null(ohneRegeln.Norm)
        Assert.Equal(0D, ohneRegeln.SchneelastWert_kN_pro_m2)
        Assert.Equal(0D, ohneRegeln.WindlastWert_kN_pro_m2)
    End Sub

    ' Ground snow and shape factor follow the standards' curves across their band limits.
    ' DE zone 3 (index 4) at 270 m: 0.31 + 2.91 * (410/760)² = 1.156903; the 1.1 minimum ends
    ' at 256 m. IT zone index 0 at 1000 m: 3.25 + 8.5 * 250/1000 = 5.375 (3.25 at 750 m).
    ' FR zone index 0 at 2000 m: 0.45 + 1.05 + 0.35 * 10 = 5.0. BE and PL at 31°: the falloff
    ' 0.8 * (60 - 31) / 30 = 0.773333 starts at 30°.
    <Fact>
    Public Sub Lasten_StetigAnDenBandgrenzen()
        Dim faelle As Object(,) = {
            {"de", 4, 270, 1.156903},
            {"it", 0, 1000, 5.375},
            {"fr", 0, 2000, 5.0}}
        For i As Integer = 0 To faelle.GetUpperBound(0)
            Dim standort As New Standort(2, CDec(faelle(i, 2)), 5, CInt(faelle(i, 1)), 1, 50, False)
            Dim last As New LastberechnungAllgemein(New Kultur(CStr(faelle(i, 0))), standort, Satteldach30(), True, False)
            Assert.Equal(CDbl(faelle(i, 3)), CDbl(last.SchneelastAmBodenWert_kN_pro_m2), 5)
        Next

        Dim dach31 As New Dach(31, 12, 8, 10, 0, 0, Dachtyp.Satteldach, 10, TraufbereichTyp.TYP2UND3)
        For Each name As String In {"be-BE", "pl"}
            Dim last As New LastberechnungAllgemein(New Kultur(name), New Standort(2, 110, 5, 1, 1, 50, False), dach31, True, False)
            Assert.Equal(0.773333, CDbl(last.FormFaktorWert), 5)
        Next
    End Sub

End Class
