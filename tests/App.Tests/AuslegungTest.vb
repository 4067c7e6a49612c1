Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Datentypen
Imports Galnelio.Elektrotechnik
Imports Galnelio.Interface.Elektrik
Imports Galnelio.Typ
Imports Xunit

Public Class AuslegungTest

    ''' <summary>
    ''' Modul: Uoc 40 V, Umpp 32 V, beide mit -0,12 V/K; Impp 8 A mit +0,004 A/K; 1000 V Systemspannung.
    ''' </summary>
    Private Shared Function erzeugeModul() As PVModul
        Dim m As New PVModul()
        m.Pmpp_W = 256D
        m.Uoc_V = 40D
        m.Umpp_V = 32D
        m.Isc_A = 8.5D
        m.Impp_A = 8D
        m.TK_Uoc_VproK = -0.12D
        m.TK_Isc_AproK = 0.004D
        m.UmaxSystem_V = 1000D
        Return m
    End Function

    ''' <summary>
    ''' Wechselrichter: UdcMax 600 V, MPP-Bereich 200 bis 500 V, zwei MPP-Tracker mit je 12 A.
    ''' </summary>
    Private Shared Function erzeugeWechselrichter() As PVscout.Artikel.Wechselrichter
        Dim wr As New PVscout.Artikel.Wechselrichter()
        wr.UdcMax_V = 600D
        wr.UmppMin_V = 200D
        wr.UmppMax_V = 500D
        wr.PacNenn_VA = 4600D
        wr.PacMax_VA = 4600D
        wr.ListMPPTracker.Add(New MPPTracker(2, 12D, 3000D, 15D, 200D, 500D, 0D, 0D, Nothing))
        wr.ListMPPTracker.Add(New MPPTracker(2, 12D, 3000D, 15D, 200D, 500D, 0D, 0D, Nothing))
        Return wr
    End Function

    ''' <summary>
    ''' Strangspannung bei der kältesten (-10 °C) und heißesten (70 °C) Auslegungstemperatur, von Hand:
    ''' Uoc(-10) = 40 + (-0,12)(-35) = 44,2 V: 13 Module geben 574,6 V &lt;= 600 V, 14 Module 618,8 V
    ''' &gt; 600 V, also höchstens 13 (Umpp(-10) = 36,2 V: 500 / 36,2 = 13,8 gibt ebenfalls 13).
    ''' Umpp(70) = 32 - 0,12 * 45 = 26,6 V: 7 Module geben 186,2 V &lt; 200 V, 8 Module 212,8 V,
    ''' also mindestens 8. Strom: Impp(70) = 8 + 0,004 * 45 = 8,18 A; 12 A je Tracker trägt einen
    ''' String, gebrückt (24 A) zwei.
    ''' </summary>
    <Fact>
    Public Sub Strangspannung_bei_kaeltester_und_heissester_Temperatur()
        Dim modul As PVModul = erzeugeModul()
        Dim wr As PVscout.Artikel.Wechselrichter = erzeugeWechselrichter()
        Assert.Equal(44.2D, modul.getUoc_V(-10D, 1000D))
        Assert.Equal(26.6D, modul.getUmpp_V(70D, 1000D))

        Dim minStrings, maxStrings, maxProTracker, minModule, maxModule As Integer
        ModAllgemein.calcTechnischeGrenzenDerVerschaltung(modul, wr, 1000D, -10D, 70D, minStrings, maxStrings, maxProTracker, False, minModule, maxModule, False)
        Assert.Equal(13, maxModule)
        Assert.Equal(8, minModule)
        ' 14 Module in Reihe brechen die Eingangsspannung bei -10 °C und werden abgelehnt,
        ' 7 Module erreichen bei 70 °C den MPP-Bereich nicht.
        Assert.True(14 * modul.getUoc_V(-10D, 1000D) > wr.UdcMax_V)
        Assert.True(14 > maxModule)
        Assert.True(7 < minModule)
        Assert.Equal(1, minStrings)
        Assert.Equal(1, maxStrings)
        Assert.Equal(1, maxProTracker)

        ModAllgemein.calcTechnischeGrenzenDerVerschaltung(modul, wr, 1000D, -10D, 70D, minStrings, maxStrings, maxProTracker, True, minModule, maxModule, False)
        Assert.Equal(2, maxStrings)
        Assert.Equal(2, maxProTracker)
    End Sub

    ''' <summary>
    ''' Die Systemspannung des Moduls begrenzt den String, wenn sie unter der Eingangsspannung des
    ''' Wechselrichters liegt: 500 V / 44,2 V = 11,3 gibt 11 Module statt 13.
    ''' </summary>
    <Fact>
    Public Sub Systemspannung_des_Moduls_begrenzt_den_String()
        Dim modul As PVModul = erzeugeModul()
        modul.UmaxSystem_V = 500D
        Dim minStrings, maxStrings, maxProTracker, minModule, maxModule As Integer
        ModAllgemein.calcTechnischeGrenzenDerVerschaltung(modul, erzeugeWechselrichter(), 1000D, -10D, 70D, minStrings, maxStrings, maxProTracker, False, minModule, maxModule, False)
        Assert.Equal(11, maxModule)
    End Sub

    ''' <summary>
    ''' Modulanzahl am Wechselrichter aus dem Leistungsverhältnis (90 bis 110 %), von Hand: ohne
    ''' DC-Nennleistung ist PdcMax = 4600 VA / 0,96 = 4791,67 W; 4791,67 * 0,9 / 256 W = 16,85 gibt
    ''' mindestens 17 Module, 4791,67 * 1,1 / 256 = 20,59 höchstens 20. Mit 5000 W DC-Nennleistung
    ''' und cos phi 0,9 ist PdcMax = 4500 W: 15,82 gibt 16, 19,34 gibt 19.
    ''' </summary>
    <Fact>
    Public Sub Modulanzahl_aus_dem_Leistungsverhaeltnis()
        Dim modul As PVModul = erzeugeModul()
        Dim wr As PVscout.Artikel.Wechselrichter = erzeugeWechselrichter()
        wr.EtaEuro_Absolute = 0.96D
        Dim minAnz, maxAnz As Integer
        ModAllgemein.calcGrenzenAufgrundDesLeistungsverhaeltnisses(modul, wr, 1D, 90D, 110D, minAnz, maxAnz)
        Assert.Equal(17, minAnz)
        Assert.Equal(20, maxAnz)

        wr.PdcNenn_W = 5000D
        ModAllgemein.calcGrenzenAufgrundDesLeistungsverhaeltnisses(modul, wr, 0.9D, 90D, 110D, minAnz, maxAnz)
        Assert.Equal(16, minAnz)
        Assert.Equal(19, maxAnz)
    End Sub

    ''' <summary>
    ''' Leitungsverlust einer Strangleitung (Kabelstrecke) von Hand: R = 2 * 25 m / (4 mm² * 56
    ''' m/(Ohm·mm²)) = 50 / 224 = 0,2232 Ohm (Hin- und Rückleiter); bei 8 A ist P = 8² * 0,2232 =
    ''' 14,29 W.
    ''' </summary>
    <Fact>
    Public Sub Leitungsverlust_einer_Kabelstrecke_von_Hand()
        Dim strecke As New PVscout.Artikel.KabelStrecke()
        strecke.Nennquerschnitt_mm2 = 4D
        strecke.EinfacheLaenge_m = 25.0
        Dim r As Decimal = strecke.getWiderstand_Ohm()
        Assert.Equal(0.2232D, Math.Round(r, 4))
        Assert.Equal(14.29D, Math.Round(ACBerechnungen.getVerlusteLeitung_W(8D, r), 2))
    End Sub

    ''' <summary>
    ''' Leitungswiderstand im AC-Anschlussplan: 50 m Kupfer 4 mm² sind 50 / 224 = 0,2232 Ohm; bei
    ''' 70 °C mal 1 + 0,0039 * 50 = 1,195 gibt 0,2667 Ohm; Aluminium (Kappa 35) hat bei 20 °C
    ''' 50 / 140 = 0,3571 Ohm; ohne Querschnitt gibt es 0.
    ''' </summary>
    <Fact>
    Public Sub Leitungswiderstand_Temperatur_und_Material()
        Assert.Equal(0.2667D, Math.Round(Leitungswiderstand.getLeitungswiderstand_Ohm(50D, 4D, Kabelmaterial.KUPFER, 70D), 4))
        Assert.Equal(0.3571D, Math.Round(Leitungswiderstand.getLeitungswiderstand_Ohm(50D, 4D, Kabelmaterial.ALUMINIUM), 4))
        Assert.Equal(0D, Leitungswiderstand.getLeitungswiderstand_Ohm(50D, 0D, Kabelmaterial.KUPFER))
    End Sub

    ''' <summary>
    ''' Performance Ratio = Ertrag / (Einstrahlung * Fläche * Wirkungsgrad).
    ''' Zwei Stunden-Zeitschritte zu 800 und 200 W/m² (60 min): H = 1000 Wh/m²; 10 Module zu
    ''' 1,0 m x 1,7 m: A = 17 m²; eta 0,2: möglich 1000 * 17 * 0,2 = 3400 Wh; Ertrag 2720 Wh gibt 0,8.
    ''' Ohne Einstrahlung gibt es keine Ratio (0).
    ''' </summary>
    <Fact>
    Public Sub PerformanceRatioIstErtragDurchMoeglicheEnergie()
        Dim pr As Double = Galnelio.Berechnung.Elektrik.Performanceratio.getPerformanceRatio(2720.0, New List(Of Double) From {800.0, 200.0}, 10, 0.2, 1700.0, 1000.0, 60.0)
        Assert.Equal(0.8, pr, 9)
        Assert.Equal(0.0, Galnelio.Berechnung.Elektrik.Performanceratio.getPerformanceRatio(2720.0, New List(Of Double), 10, 0.2, 1700.0, 1000.0, 60.0))
    End Sub

End Class
