Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Datentypen
Imports Xunit

Public Class StrangspannungTest

    ''' <summary>
    ''' Die technische Prüfung einer Verschaltung (ModPVscout.checkVerschaltungTechnisch) bei den
    ''' Auslegungstemperaturen des Projekts: kälteste Modultemperatur -10 °C, heißeste 70 °C.
    ''' Modul: Uoc 40 V, Umpp 32 V, -0,12 V/K; Impp 8 A, +0,004 A/K. Wechselrichter: UdcMax 600 V,
    ''' MPP-Bereich 200 bis 500 V, ein Tracker mit 12 A. Von Hand:
    ''' 13 Module: Uoc(-10) = 13 * (40 + 0,12 * 35) = 13 * 44,2 = 574,6 V &lt; 600 V; Umpp(25) = 416 V,
    ''' Umpp(70) = 13 * (32 - 0,12 * 45) = 13 * 26,6 = 345,8 V im MPP-Bereich; Impp(70) = 8,18 A &lt; 12 A:
    ''' zulässig.
    ''' 14 Module: Uoc(-10) = 618,8 V &gt; 600 V (Umpp(25) = 448 V liegt noch im Bereich): abgelehnt,
    ''' gemeldete Grenze 600 V.
    ''' 7 Module: Umpp(70) = 186,2 V &lt; 200 V (Umpp(25) = 224 V liegt noch im Bereich): abgelehnt,
    ''' gemeldete Grenze 200 V.
    ''' </summary>
    <Fact>
    Public Sub Strangspannung_bei_kaeltester_und_heissester_Auslegungstemperatur()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.MinModulTemperaturUoc = -10D
            ModPVscout.g_projekt.MaxModulTemperatur = 70D

            Assert.True(ModPVscout.checkVerschaltungTechnisch(erzeugeVerschaltung(13)))

            Dim zuKalt As Verschaltung = erzeugeVerschaltung(14)
            Assert.False(ModPVscout.checkVerschaltungTechnisch(zuKalt))
            Dim grenze As Decimal = Decimal.MinValue
            Dim leerlauf As Tuple(Of Decimal, Boolean) = ModPVscout.getLeerlaufMitStatus(zuKalt, 0, -10D, grenze)
            Assert.Equal(618.8D, leerlauf.Item1)
            Assert.False(leerlauf.Item2)
            Assert.Equal(600D, grenze)

            Dim zuHeiss As Verschaltung = erzeugeVerschaltung(7)
            Assert.False(ModPVscout.checkVerschaltungTechnisch(zuHeiss))
            Dim mpp As Tuple(Of Decimal, Boolean) = ModPVscout.getMppSpannungMitStatus_Fehler(zuHeiss, 0, 70D, grenze)
            Assert.Equal(186.2D, mpp.Item1)
            Assert.False(mpp.Item2)
            Assert.Equal(200D, grenze)
        Finally
            ModPVscout.g_projekt = vorher
        End Try
    End Sub

    Private Shared Function erzeugeVerschaltung(ByVal p_ModuleProString As Integer) As Verschaltung
        Dim modul As New PVModul()
        modul.Pmpp_W = 256D
        modul.Uoc_V = 40D
        modul.Umpp_V = 32D
        modul.Isc_A = 8.5D
        modul.Impp_A = 8D
        modul.TK_Uoc_VproK = -0.12D
        modul.TK_Isc_AproK = 0.004D
        modul.UmaxSystem_V = 1000D

        Dim wr As New Global.PVscout.Artikel.Wechselrichter()
        wr.UdcMax_V = 600D
        wr.UmppMin_V = 200D
        wr.UmppMax_V = 500D
        wr.PacNenn_VA = 4600D
        wr.PacMax_VA = 4600D
        wr.ListMPPTracker.Add(New MPPTracker(2, 12D, 3000D, 15D, 200D, 500D, 0D, 0D, Nothing))

        Dim v As New Verschaltung()
        v.setWechselrichter(wr)
        v.PVModul = modul
        Dim klemmen As New Anschlussklemme.DataList()
        klemmen.ArrAnschlussklemmen = {New Anschlussklemme.Data With {.MPPT = 0, .AnzStrings = 1, .AnzModuleProString = p_ModuleProString}}
        v.Anschlussklemmenliste = klemmen
        Return v
    End Function

End Class
