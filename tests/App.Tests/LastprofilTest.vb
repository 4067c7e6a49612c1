Imports Galnelio.Berechnung.Elektrik.Lastprofil
Imports Xunit

Public Class LastprofilTest

    <Fact>
    Public Sub Skalieren_AufJahresverbrauch()
        ' Stundenwerte 1000 W, 2000 W, 1000 W (der letzte gilt wie der vorletzte eine Stunde):
        ' 1 kWh + 2 kWh + 1 kWh = 4 kWh. Auf 8 kWh skaliert ergibt das den Faktor 2.
        Dim l_start As New DateTime(2017, 1, 1, 0, 0, 0)
        Dim l_lastgang As New Lastprofil_Data()
        l_lastgang.Werte = New Lastprofil_Data.Wert() {
            New Lastprofil_Data.Wert(l_start, 1000),
            New Lastprofil_Data.Wert(l_start.AddHours(1), 2000),
            New Lastprofil_Data.Wert(l_start.AddHours(2), 1000)}

        Dim l_skaliert As Lastprofil_Data = l_lastgang.skalieren(8.0)

        Assert.Equal(2000.0, l_skaliert.Werte(0).Value_Watt_Strom, 6)
        Assert.Equal(4000.0, l_skaliert.Werte(1).Value_Watt_Strom, 6)
        Assert.Equal(2000.0, l_skaliert.Werte(2).Value_Watt_Strom, 6)
        Assert.Equal(l_start.AddHours(1), l_skaliert.Werte(1).Zeitpunkt)
        ' das Original bleibt unverändert
        Assert.Equal(2000.0, l_lastgang.Werte(1).Value_Watt_Strom, 6)
    End Sub

    <Fact>
    Public Sub Skalieren_OhneVerbrauch_BleibtUnskaliert()
        Dim l_lastgang As New Lastprofil_Data()
        l_lastgang.Werte = New Lastprofil_Data.Wert() {New Lastprofil_Data.Wert(New DateTime(2017, 1, 1), 0)}
        Assert.Equal(0.0, l_lastgang.skalieren(4200.0).Werte(0).Value_Watt_Strom, 6)
    End Sub

    <Fact>
    Public Sub ImportierterLastgang_WirdZuWertenInWatt()
        ' Der Import liest Tag (AbDatum) und Uhrzeit (AbZeit, am 01.01.0001) getrennt und die
        ' Profilwerte in kW: 31.12.2010 14:15 mit 1,5 kW wird der Wert 1500 W um 14:15 jenes Tages.
        Dim l_wert As New LastgangListeLastwert()
        l_wert.AbDatum = New DateTime(2010, 12, 31, 0, 0, 0, DateTimeKind.Utc)
        l_wert.AbZeit = New DateTime(1, 1, 1, 14, 15, 0, DateTimeKind.Utc)
        l_wert.Profilwert = 1.5
        Dim l_lastgang As New Lastprofil_Data()

        l_lastgang.Lastgang = {l_wert, Nothing}

        Assert.Equal(2, l_lastgang.Werte.Length)
        Assert.Equal(New DateTime(2010, 12, 31, 14, 15, 0), l_lastgang.Werte(0).Zeitpunkt)
        Assert.Equal(1500.0, l_lastgang.Werte(0).Value_Watt_Strom, 6)
        Assert.Null(l_lastgang.Werte(1))
        Assert.Equal(New DateTime(2010, 12, 31, 14, 15, 0), CDate(l_lastgang.Lastgang(0)))
    End Sub

End Class
