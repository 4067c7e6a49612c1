Imports Xunit
Imports Galnelio.Auslegung

''' <summary>
''' Die Kombination der Auslegung (Galnelio.Auslegung.Kombination.Data): Zusammenfassen gleicher
''' Verschaltungen, Summen über die Verschaltungen und die Prüfung der Phasenschieflast.
''' </summary>
Public Class KombinationDataTest

    Private Shared Function wr(ByVal p_Nummer As String, ByVal p_PacNenn_VA As Decimal, ByVal p_Phasen As Integer) As Global.PVscout.Artikel.Wechselrichter
        Dim w As New Global.PVscout.Artikel.Wechselrichter()
        w.Artikelnummer = p_Nummer
        w.PacNenn_VA = p_PacNenn_VA
        w.PacMax_VA = p_PacNenn_VA
        w.AnzahlEinspeisephasen = p_Phasen
        Return w
    End Function

    Private Shared Function verschaltung(ByVal p_Wr As Global.PVscout.Artikel.Wechselrichter, ByVal p_Strings As Integer, ByVal p_ModuleProString As Integer) As Verschaltung
        Dim modul As New Galnelio.Artikel.PVModul()
        modul.Pmpp_W = 400D
        Dim klemmen As New Anschlussklemme.DataList()
        klemmen.ArrAnschlussklemmen = {New Anschlussklemme.Data With {.MPPT = 0, .AnzStrings = p_Strings, .AnzModuleProString = p_ModuleProString, .PVModul = modul}}
        Return New Verschaltung With {.Wechselrichter = p_Wr, .ArrAnschlussklemmen = klemmen}
    End Function

    ''' <summary>
    ''' A, B, A, A wird zu den Anzahlen 3, 1, 0, 0; gruppiert und ungruppiert ergeben dieselben Summen.
    ''' A: 2 Stränge zu 10 Modulen = 20 Module, B: 1 Strang zu 8 = 8 Module;
    ''' 3 * 20 + 8 = 68 Module, 68 * 400 W = 27200 W; Wechselrichter 3 + 1 = 4.
    ''' </summary>
    <Fact>
    Public Sub GleicheVerschaltungenWerdenZusammengefasst()
        Dim kombi As New Kombination.Data()
        kombi.addVerschaltung(verschaltung(wr("WR-A", 5000D, 3), 2, 10), 1)
        kombi.addVerschaltung(verschaltung(wr("WR-B", 3000D, 1), 1, 8), 1)
        kombi.addVerschaltung(verschaltung(wr("WR-A", 5000D, 3), 2, 10), 1)
        kombi.addVerschaltung(verschaltung(wr("WR-A", 5000D, 3), 2, 10), 1)

        Assert.False(kombi.isgruppiert())
        Assert.True(kombi.istGruppierbar())
        kombi.gruppieren()

        Assert.True(kombi.isgruppiert())
        Assert.Equal(New Integer() {3, 1, 0, 0}, kombi.m_listVerschaltungenWieOft.ToArray())
        Assert.Equal(2, kombi.getVerschaltungen(True).Count)
        Assert.Equal(68, kombi.getAnzahlPVModule(True))
        Assert.Equal(68, kombi.getAnzahlPVModule(False))
        Assert.Equal(27200.0, kombi.getGesamtPVLeistung_W(True))
        Assert.Equal(27200.0, kombi.getGesamtPVLeistung_W(False))
        Assert.Equal(4, kombi.getAnzahlWechselrichter())
    End Sub

    ''' <summary>
    ''' Einphasige Wechselrichter kommen auf die am wenigsten belastete Phase.
    ''' 4600 + 3000 + 2000 VA: L1 4600, L2 3000, L3 2000, Schieflast 2600 VA, unter 4600: eingehalten.
    ''' Zweimal 5000 VA: L1 5000, L2 5000, L3 0, Schieflast 5000 VA, über 4600: nicht eingehalten.
    ''' Ein dreiphasiger Wechselrichter belastet alle Phasen gleich und ändert nichts.
    ''' </summary>
    <Fact>
    Public Sub PhasenschieflastWirdGegenDieGrenzeGeprueft()
        Dim verteilt As New Kombination.Data()
        verteilt.addVerschaltung(verschaltung(wr("E-1", 4600D, 1), 1, 10), 1)
        verteilt.addVerschaltung(verschaltung(wr("E-2", 3000D, 1), 1, 8), 1)
        verteilt.addVerschaltung(verschaltung(wr("E-3", 2000D, 1), 1, 5), 1)
        verteilt.addVerschaltung(verschaltung(wr("D-1", 10000D, 3), 2, 12), 1)
        Assert.True(verteilt.PhasenschieflastEingehalten(4600))

        Dim schief As New Kombination.Data()
        schief.addVerschaltung(verschaltung(wr("E-5", 5000D, 1), 1, 12), 2)
        Assert.False(schief.PhasenschieflastEingehalten(4600))
    End Sub

    ''' <summary>
    ''' Eine Kopie ist dieselbe Kombination; eine andere Anzahl oder ein anderer Wechselrichter nicht.
    ''' </summary>
    <Fact>
    Public Sub GleichheitNachVerschaltungenUndAnzahl()
        Dim kombi As New Kombination.Data()
        kombi.addVerschaltung(verschaltung(wr("WR-A", 5000D, 3), 2, 10), 2)
        Dim kopie As Kombination.Data = kombi.Copy()

        Assert.True(Kombination.Data.Equals(kombi, kopie))

        kopie.m_listVerschaltungenWieOft(0) = 3
        Assert.False(Kombination.Data.Equals(kombi, kopie))
        Assert.Equal(2, kombi.m_listVerschaltungenWieOft(0))

        Dim andere As New Kombination.Data()
        andere.addVerschaltung(verschaltung(wr("WR-C", 5000D, 3), 2, 10), 2)
        Assert.False(kombi.Equals(andere))
    End Sub

    ''' <summary>
    ''' Die Performance Ratio der Kombination ist die ihrer Verschaltungen, gewichtet mit deren
    ''' PV-Leistung: A 2 * 10 * 400 W = 8000 W mit 80 %, B 1 * 8 * 400 W = 3200 W mit 90 %;
    ''' (8000 * 80 + 3200 * 90) / 11200 = 928000 / 11200 = 82,857 %. Die AC-Nennleistung ist die
    ''' Summe der Wechselrichter: 5000 + 3000 = 8000 VA.
    ''' </summary>
    <Fact>
    Public Sub PerformanceRatioGewichtetMitDerPVLeistung()
        Dim kombi As New Kombination.Data()
        Dim a As Verschaltung = verschaltung(wr("WR-A", 5000D, 3), 2, 10)
        a.PerformanceRatio_prozent = 80
        Dim b As Verschaltung = verschaltung(wr("WR-B", 3000D, 1), 1, 8)
        b.PerformanceRatio_prozent = 90
        kombi.addVerschaltung(a, 1)
        kombi.addVerschaltung(b, 1)

        Assert.Equal(928000.0 / 11200.0, kombi.getPerformanceRatio_Prozent(), 6)
        Assert.Equal(8000.0, kombi.getGesamtACNennLeistung_W(False))
        Assert.Equal(0.0, New Kombination.Data().getPerformanceRatio_Prozent())
    End Sub

    ''' <summary>
    ''' Entgruppieren hebt das Zusammenfassen auf: 3, 1, 0, 0 wird wieder 1, 1, 1, 1; die Summen bleiben
    ''' (68 Module wie oben).
    ''' </summary>
    <Fact>
    Public Sub EntgruppierenZaehltJedeVerschaltungWiederEinmal()
        Dim kombi As New Kombination.Data()
        kombi.addVerschaltung(verschaltung(wr("WR-A", 5000D, 3), 2, 10), 1)
        kombi.addVerschaltung(verschaltung(wr("WR-B", 3000D, 1), 1, 8), 1)
        kombi.addVerschaltung(verschaltung(wr("WR-A", 5000D, 3), 2, 10), 1)
        kombi.addVerschaltung(verschaltung(wr("WR-A", 5000D, 3), 2, 10), 1)
        kombi.gruppieren()

        kombi.entgruppieren()

        Assert.False(kombi.isgruppiert())
        Assert.Equal(New Integer() {1, 1, 1, 1}, kombi.m_listVerschaltungenWieOft.ToArray())
        Assert.Equal(68, kombi.getAnzahlPVModule(True))
    End Sub

    ''' <summary>
    ''' Das Leistungsverhältnis der Kombination ist die PV-Leistung (STC) durch die DC-Nennleistung der
    ''' Wechselrichter, jede Verschaltung so oft, wie sie verbaut wird:
    ''' A: 2 Stränge zu 10 Modulen à 400 W = 8000 W an 5000 W, zweimal; B: 8 Module = 3200 W an 3000 W.
    ''' (2 * 8000 + 3200) / (2 * 5000 + 3000) * 100 = 19200 / 13000 * 100 = 147,69 %.
    ''' Ohne DC-Nennleistung gibt es kein Verhältnis (0).
    ''' </summary>
    <Fact>
    Public Sub LeistungsverhaeltnisIstPVLeistungDurchDCNennleistung()
        Dim wrA As Global.PVscout.Artikel.Wechselrichter = wr("WR-A", 5000D, 3)
        wrA.PdcNenn_W = 5000D
        Dim wrB As Global.PVscout.Artikel.Wechselrichter = wr("WR-B", 3000D, 1)
        wrB.PdcNenn_W = 3000D
        Dim kombi As New Kombination.Data()
        kombi.addVerschaltung(verschaltung(wrA, 2, 10), 2)
        kombi.addVerschaltung(verschaltung(wrB, 1, 8), 1)

        Assert.Equal(19200.0 / 13000.0 * 100.0, kombi.getLeistungsverhaeltnis_prozent(False, True, -1), 6)

        Dim ohneDC As New Kombination.Data()
        ohneDC.addVerschaltung(verschaltung(wr("WR-C", 3000D, 1), 1, 8), 1)
        Assert.Equal(0.0, ohneDC.getLeistungsverhaeltnis_prozent(False, True, -1))
    End Sub

    ''' <summary>
    ''' add_check_Kombination hängt eine Kombination nur an, wenn keine gleiche in der Liste steht:
    ''' die zweite gleiche gibt die Stelle der ersten (0) zurück, eine andere wird die Stelle 1.
    ''' </summary>
    <Fact>
    Public Sub GleicheKombinationWirdNichtZweimalAufgenommen()
        Dim a As New Kombination.Data()
        a.addVerschaltung(verschaltung(wr("WR-A", 5000D, 3), 2, 10), 1)
        Dim b As Kombination.Data = a.Copy()
        Dim c As New Kombination.Data()
        c.addVerschaltung(verschaltung(wr("WR-B", 3000D, 1), 1, 8), 1)

        Dim liste As New Kombination.DataList()
        Assert.Equal(0, liste.add_check_Kombination(a, False))
        Assert.Equal(0, liste.add_check_Kombination(b, False))
        Assert.Equal(1, liste.add_check_Kombination(c, False))
        Assert.Equal(2, liste.Count)
    End Sub

    ''' <summary>
    ''' Der Auslegungsdialog (FrmAuslegung) zeigt die Werte der Kombination: 2 Wechselrichter, 2 * 10 + 1 * 5 = 25 Module,
    ''' 25 * 400 W = 10 kWp; ohne DC-Nennleistung der Wechselrichter ist das Leistungsverhältnis 0 %.
    ''' </summary>
    <Fact>
    Public Sub AuslegungsdialogZeigtAnzahlenUndLeistungDerKombination()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Dim kombi As New Kombination.Data()
            kombi.addVerschaltung(verschaltung(wr("WR-A", 5000D, 3), 2, 10), 1)
            kombi.addVerschaltung(verschaltung(wr("WR-B", 3000D, 1), 1, 5), 1)

            Using dialog As New FrmAuslegung(Nothing, Nothing, kombi, 1)
                Assert.Equal("2", dialog.labAnzahlWR.TextValue)
                Assert.Equal("25", dialog.labAnzahlModule.TextValue)
                Assert.Equal("0", dialog.labLeistungsverhaeltnis.TextValue)
                Assert.Equal("10", dialog.labGesamtLeistung.TextValue)
            End Using
        End Using
    End Sub

End Class
