Imports Xunit
Imports Galnelio.Wirtschaftlichkeit
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Typ = Galnelio.Wirtschaftlichkeit.Konverter.Typ

Public Class WirtschaftlichkeitTest

    ''' <summary>10-kWp-Anlage, 15.000 EUR pauschal, 10.000 EUR Annuitätendarlehen über 10 Jahre zu 5 %.</summary>
    Private Shared Function zehnKWpProjekt() As Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        Dim l_Projekt As New Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        l_Projekt.WirtProjektdaten = New Projektdaten With {
            .Anlagentyp = Typ.Anlagentyp.AufGebaeude,
            .Anlagengroesse = 10D,
            .SpezJahresertrag = 950,
            .InbetriebnahmeJahr = 2013,
            .InbetriebnahmeMonat = 1,
            .Nutzungsdauer = 20,
            .EinspeiseverguetungManuell = 0.17D,
            .EinspeiseverguetungManuellCombo = 20}
        Dim l_Finanzierung As New Finanzierung
        l_Finanzierung.Investitionskosten.Berechnungsart = Galnelio.Wirtschaftlichkeit.Konverter.BerechnungInvestitionskosten.Pauschal
        l_Finanzierung.Investitionskosten.GesamtsummePauschal = 15000D
        l_Finanzierung.Steuer.UmsatzsteuerAbzug = True
        l_Finanzierung.Steuer.Steuersatz = 19D
        l_Finanzierung.Kalkulationszinsfuss = 4D
        l_Finanzierung.KreditListe = New List(Of Kredit) From {New Kredit(10000D, annuitaetendarlehen(), 0, 0)}
        l_Projekt.WirtFinanzierung = l_Finanzierung
        l_Projekt.WirtBetriebskosten = New Betriebskosten With {.Betrieskostenart = Galnelio.Wirtschaftlichkeit.Konverter.BetriebskostenAngabe.Pauschal, .PauschalKosten = 1D}
        Return l_Projekt
    End Function

    Private Shared Function annuitaetendarlehen() As Kreditkondition
        Return New Kreditkondition("Annuitätendarlehen", 100D, Typ.Tilgungsart.Annuitaet, Typ.Tilgungsfrequenz.Jaehrlich, False, 0D, "Hausbank",
                                   New List(Of Variante) From {New Variante("10 Jahre", 10, 0, 10, 5D)})
    End Function

    ''' <summary>
    ''' Die Analyse füllt Diagramm und Tabelle über ModWirtschaftlichkeit; beide zeigen die Werte,
    ''' die 007 für das Projekt rechnet, und die Namen, unter denen der Bildschirm Diagramm und
    ''' Plan wählt, treffen die Diagramme und Pläne von 007.
    ''' </summary>
    <Fact>
    Public Sub AnalyseFuelltDiagrammUndFinanzplanMitDenWertenVon007()
        ModWirtschaftlichkeit.PanelDiagrammFuellen(zehnKWpProjekt(), False)
        ModWirtschaftlichkeit.PanelTabelleFuellen(zehnKWpProjekt(), False)

        Dim l_Diagramm As Controls.DiagramControl = ModWirtschaftlichkeit.Diagramm
        Dim l_Tabelle As Controls.TableControl = ModWirtschaftlichkeit.Tabelle
        ' Cashflow: Jahr 0 zahlt 15.000 EUR und 19 % USt (2.850 EUR) und erhält den Kredit von
        ' 10.000 EUR: -7.850; Jahr 2: 10 kWp * 950 kWh * 0,17 EUR = 1.615 EUR Erlös, minus 1 %
        ' Betriebskosten (150 EUR), minus Annuität 10000 * 0,05 * 1,05^10 / (1,05^10 - 1) = 1.295,05: 169,95.
        Assert.Equal(-7850D, l_Diagramm.Project.NetCashFlow(0))
        Assert.Equal(169.95D, Decimal.Round(l_Diagramm.Project.NetCashFlow(2), 2))
        Assert.Equal(20, l_Tabelle.Project.LastYear)
        Assert.Equal(1295.05D, Decimal.Round(l_Tabelle.Project.CreditPayment(0, 1), 2))
        Assert.Equal(20, l_Tabelle.Financeplan.YearEnd)

        l_Diagramm.DiagramType = Controls.DiagramType.CashFlow
        Assert.IsType(Of Diagram.CashFlowDiagram)(l_Diagramm.DiagramData)
        l_Diagramm.DiagramType = Controls.DiagramType.Investitioskosten
        Assert.IsType(Of Diagram.FixedCapitalDiagram)(l_Diagramm.DiagramData)
        l_Tabelle.TableType = Controls.TableType.LiquidityPlan
        Assert.Same(l_Tabelle.LiquidityPlan, l_Tabelle.TableData)
    End Sub

    ''' <summary>
    ''' Ohne Investitionskosten füllt die Analyse Diagramm und Tabelle aus einem leeren Projekt:
    ''' das rechnet ohne Fehler, ohne Investition und ohne Kredit.
    ''' </summary>
    <Fact>
    Public Sub AnalyseOhneInvestitionFuelltAusLeeremProjekt()
        ModWirtschaftlichkeit.PanelDiagrammFuellen(New Galnelio.Wirtschaftlichkeit.Konverter.Projekt, False)
        ModWirtschaftlichkeit.PanelTabelleFuellen(New Galnelio.Wirtschaftlichkeit.Konverter.Projekt, False)

        Assert.Equal(0D, ModWirtschaftlichkeit.Diagramm.Project.InvestmentCosts())
        Assert.Equal(0, ModWirtschaftlichkeit.Tabelle.Project.Financing.CreditCount)
        Assert.Equal(ModWirtschaftlichkeit.Tabelle.Project.LastYear, ModWirtschaftlichkeit.Tabelle.Financeplan.YearEnd)
    End Sub

    ''' <summary>
    ''' Die Vergütung, die der Finanzierungsbildschirm für Inbetriebnahmejahr und -monat abfragt:
    ''' 10 kWp auf dem Dach im Juni 2010 bekommen nach EEG 39,14 ct/kWh; Jahr und Monat dürfen
    ''' dabei nicht vertauscht werden.
    ''' </summary>
    <Fact>
    Public Sub GefoerderteEinspeiseverguetungInCentJeKWh()
        Dim l_Eeg As New Data.PaymentEeg(Nothing)
        Dim l_Euro As Decimal = l_Eeg.GetPayment(2010, 6, Data.InstallationType.RoofInstallation, 10D)

        Assert.Equal(l_Euro * 100D, l_Eeg.get_gefoerderte_einspeisevergütung_in_ct_je_kWh(2010, 6, Data.InstallationType.RoofInstallation, 10D, String.Empty))
        Assert.Equal(39.14D, l_Eeg.get_gefoerderte_einspeisevergütung_in_ct_je_kWh(2010, 6, Data.InstallationType.RoofInstallation, 10D, String.Empty))
    End Sub

    ''' <summary>
    ''' Der Kreditkonditionen-Editor schreibt seine Liste binär nach Datenbank_Kreditkonditionen.dat;
    ''' sie wird mit allen Angaben und Varianten wieder gelesen.
    ''' </summary>
    <Fact>
    Public Sub KreditkonditionWirdGespeichertUndGelesen()
        Dim l_Ordner As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "h19_" & Guid.NewGuid().ToString("N"))
        System.IO.Directory.CreateDirectory(l_Ordner)
        Dim l_Datei As String = System.IO.Path.Combine(l_Ordner, "Datenbank_Kreditkonditionen.dat")
        Dim l_Ratenkredit As New Kreditkondition("KfW 270", 96D, Typ.Tilgungsart.Rate, Typ.Tilgungsfrequenz.Vierteljaehrlich, True, 0.5D, "mit Zinssteigerung",
                                                 New List(Of Variante) From {New Variante("5 Jahre", 5, 1, 5, 2.5D), New Variante("20 Jahre", 20, 3, 10, 4.1D)})
        ' die Angaben, die nur der Editor setzt
        l_Ratenkredit.Bindungsdauer = 10
        l_Ratenkredit.TilgungstabelleAnzeigen = True
        l_Ratenkredit.TilgungsfreieMonate = 6
        l_Ratenkredit.TilgungsfreiePeriode = True
        l_Ratenkredit.VariantenListe(1).Auszahlung = 98.5D
        l_Ratenkredit.VariantenListe(1).Darlehenssumme = 50000D
        Dim l_Liste As New List(Of Kreditkondition) From {annuitaetendarlehen(), l_Ratenkredit}
        Dim l_Serializer As New Galnelio.Serialisation

        l_Serializer.startSerialize(Of List(Of Kreditkondition))(l_Datei, l_Liste, Galnelio.Helper.XML.enumSerialisationType.binaer, "Kreditkonditionen")
        Dim l_Gelesen As List(Of Kreditkondition) = Nothing
        l_Serializer.startDeSerialize(Of List(Of Kreditkondition))(l_Datei, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.binaer)

        Assert.Equal(2, l_Gelesen.Count)
        Assert.Equal(l_Liste(0), l_Gelesen(0))
        Assert.Equal(l_Ratenkredit, l_Gelesen(1))
        Assert.Equal("KfW 270", l_Gelesen(1).Bezeichnung)
        Assert.Equal(96D, l_Gelesen(1).Auszahlungskurs)
        Assert.Equal(Typ.Tilgungsart.Rate, l_Gelesen(1).Tilgungsart)
        Assert.Equal(Typ.Tilgungsfrequenz.Vierteljaehrlich, l_Gelesen(1).Tilgungsfrequenz)
        ' der Editor wählt die Frequenz über die Jahre je Zahlung: 3 Monate / 12 = 0,25
        Assert.Equal(0.25, CDbl(l_Gelesen(1).Tilgungsfrequenz) / 12)
        Assert.True(l_Gelesen(1).Zinssteigerung)
        Assert.Equal(0.5D, l_Gelesen(1).ZinssteigerungsRate)
        Assert.Equal(2, l_Gelesen(1).VariantenListe.Count)
        Assert.Equal(4.1D, l_Gelesen(1).VariantenListe(1).Nominalzins)
        Assert.Equal(10, l_Gelesen(1).Bindungsdauer)
        Assert.True(l_Gelesen(1).TilgungstabelleAnzeigen)
        Assert.Equal(6, l_Gelesen(1).TilgungsfreieMonate)
        Assert.True(l_Gelesen(1).TilgungsfreiePeriode)
        Assert.False(l_Gelesen(0).TilgungsfreiePeriode)
        Assert.Equal("20 Jahre", l_Gelesen(1).VariantenListe(1).Name)
        Assert.Equal(98.5D, l_Gelesen(1).VariantenListe(1).Auszahlung)
        Assert.Equal(50000D, l_Gelesen(1).VariantenListe(1).Darlehenssumme)
    End Sub

End Class
