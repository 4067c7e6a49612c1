Imports Xunit
Imports Galnelio.Artikel
Imports Galnelio.Auslegung
Imports Galnelio.Datentypen

''' <summary>
''' Der Datensatz einer Verschaltung (Galnelio.Auslegung.Verschaltung), wie die Ertragsberechnung
''' ihn je MPP-Tracker liest.
''' </summary>
Public Class AuslegungVerschaltungTest

    ''' <summary>
    ''' Wechselrichter mit zwei MPP-Trackern und 10000 VA; Tracker 0: 2 Stränge zu 10 Modulen,
    ''' Tracker 1: 1 Strang zu 8 Modulen, je 400 W, 30° / 180°. Von Hand: 20 + 8 = 28 Module,
    ''' 28 * 400 W = 11200 W. 70-%-Regel: 0,7 * 11200 / 10000 = 78,4 % von PacMax; mit Faktor 1
    ''' wären es 112 %, begrenzt auf 100 %.
    ''' </summary>
    <Fact>
    Public Sub Strangverschaltung_je_MPP_Tracker_und_AC_Begrenzung()
        Dim modul As New PVModul()
        modul.Pmpp_W = 400D
        Dim wr As New Global.PVscout.Artikel.Wechselrichter()
        wr.PacMax_VA = 10000D
        wr.ListMPPTracker.Add(New MPPTracker(2, 12D, 6000D, 15D, 200D, 500D, 0D, 0D, Nothing))
        wr.ListMPPTracker.Add(New MPPTracker(2, 12D, 6000D, 15D, 200D, 500D, 0D, 0D, Nothing))

        Dim v As New Verschaltung()
        v.setWechselrichter(wr)
        v.PVModul = modul
        Dim klemmen As New Anschlussklemme.DataList()
        klemmen.ArrAnschlussklemmen = {
            New Anschlussklemme.Data With {.MPPT = 0, .AnzStrings = 2, .AnzModuleProString = 10, .Neigung = 30, .Ausrichtung = 180},
            New Anschlussklemme.Data With {.MPPT = 1, .AnzStrings = 1, .AnzModuleProString = 8, .Neigung = 30, .Ausrichtung = 180}}
        v.Anschlussklemmenliste = klemmen

        Assert.Same(klemmen, v.getAnschlussklemmen())
        Assert.Equal(2, v.getStringsAmMPPT(0))
        Assert.Equal(10, v.getModuleProStringAmMPPT(0))
        Assert.Equal(8, v.getAnzahlModuleAnMPPT(1))
        Assert.Same(modul, v.getPVModulAnMPPT(1))
        Assert.Null(v.getPVModulAnMPPT(2))
        Assert.Equal(30.0, v.getNeigungAnMPPT(1))
        Assert.Equal(11200D, v.getGesamtPVLeistung_W())
        Assert.Equal(78.4, v.getProzentualeBegrenzungDerAcLeistungBezogenAufDcLeistung(0.7), 6)
        Assert.Equal(100.0, v.getProzentualeBegrenzungDerAcLeistungBezogenAufDcLeistung(1.0))
    End Sub

    ''' <summary>
    ''' Der DC-Plan zeichnet den Wechselrichter mit seinen Eingängen: drei Klemmen, davon zwei belegt
    ''' (2 Stränge zu 10 Modulen, 1 Strang zu 8), eine leer; die erste belegte gibt 10 Module je Strang.
    ''' Die Dachflächen (interne Verschaltung 0 und 1) zählen 20 und 8 Module; je Tracker 2 und 1 Strang.
    ''' </summary>
    <Fact>
    Public Sub Wechselrichterstufe_mit_belegten_Eingaengen_und_Dachflaechen()
        Dim wr As New Global.PVscout.Artikel.Wechselrichter()
        wr.ListMPPTracker.Add(New MPPTracker(2, 12D, 6000D, 15D, 200D, 500D, 0D, 0D, Nothing))
        wr.ListMPPTracker.Add(New MPPTracker(2, 12D, 6000D, 15D, 200D, 500D, 0D, 0D, Nothing))
        Dim v As New Verschaltung()
        v.setWechselrichter(wr)
        Dim klemmen As New Anschlussklemme.DataList()
        klemmen.ArrAnschlussklemmen = {
            New Anschlussklemme.Data With {.MPPT = 0, .AnzStrings = 2, .AnzModuleProString = 10, .InterneVerschaltungsIndex = 0},
            New Anschlussklemme.Data With {.MPPT = 1, .AnzStrings = 1, .AnzModuleProString = 8, .InterneVerschaltungsIndex = 1},
            New Anschlussklemme.Data With {.MPPT = 1, .AnzStrings = 0, .AnzModuleProString = 0, .InterneVerschaltungsIndex = 1}}
        v.Anschlussklemmenliste = klemmen

        Assert.Equal(2, v.WR.AnzahlBelegteEingaenge)
        Assert.Equal(10, v.WR.AnzahlModuleProStrang)
        Assert.Equal(2, v.getPVGenerator().getAnzahlEingaenge())
        Assert.Equal(1, v.getPVGenerator().getStringanzahl(1))
        Assert.Equal(20, v.getAnzahlModuleAnInternerVerschaltung(0))
        Assert.Equal(8, v.getAnzahlModuleAnInternerVerschaltung(1))
        Assert.Equal(2, v.getAnzahlUnterschiedlicherInternerVerschaltungen())
        Assert.Equal(New Integer() {2, 1}, v.getAnzahlStränge().ToArray())
        Assert.Equal("2x10 / 1x8", v.getLVText())
        Assert.Null(New Verschaltung().WR)
    End Sub

End Class
