Imports Xunit
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Typ = Galnelio.Wirtschaftlichkeit.Konverter.Typ

''' <summary>
''' Die Seite Wirtschaftlichkeitsanalyse, wie das Hauptfenster sie anbindet: sie holt die
''' Wirtschaftlichkeitsdaten des Projekts über das Hauptfenster und zeigt, was 007 daraus rechnet.
''' </summary>
Public Class W18WirtschaftlichkeitTest

    ''' <summary>10 kWp, 15.000 EUR pauschal, 19 % USt, 1 % Betriebskosten, 10.000 EUR Annuitätendarlehen 10 Jahre zu 5 %.</summary>
    Private Shared Function zehnKWp() As Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        Dim l_Projekt As New Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        l_Projekt.WirtProjektdaten = New Projektdaten With {.Anlagentyp = Typ.Anlagentyp.AufGebaeude, .Anlagengroesse = 10D, .SpezJahresertrag = 950,
                                                            .InbetriebnahmeJahr = 2013, .InbetriebnahmeMonat = 1, .Nutzungsdauer = 20,
                                                            .EinspeiseverguetungManuell = 0.17D, .EinspeiseverguetungManuellCombo = 20}
        Dim l_Finanzierung As New Finanzierung
        l_Finanzierung.Investitionskosten.Berechnungsart = BerechnungInvestitionskosten.Pauschal
        l_Finanzierung.Investitionskosten.GesamtsummePauschal = 15000D
        l_Finanzierung.Steuer.UmsatzsteuerAbzug = True
        l_Finanzierung.Steuer.Steuersatz = 19D
        l_Finanzierung.Kalkulationszinsfuss = 4D
        Dim l_Kondition As New Kreditkondition("Annuitätendarlehen", 100D, Typ.Tilgungsart.Annuitaet, Typ.Tilgungsfrequenz.Jaehrlich, False, 0D, "Hausbank",
                                               New List(Of Variante) From {New Variante("10 Jahre", 10, 0, 10, 5D)})
        l_Finanzierung.KreditListe = New List(Of Kredit) From {New Kredit(10000D, l_Kondition, 0, 0)}
        l_Projekt.WirtFinanzierung = l_Finanzierung
        l_Projekt.WirtBetriebskosten = New Betriebskosten With {.Betrieskostenart = BetriebskostenAngabe.Pauschal, .PauschalKosten = 1D}
        Return l_Projekt
    End Function

    ''' <summary>
    ''' Beim Anzeigen füllt die Seite Diagramm, Pläne und Übersicht mit dem Projekt: der Cashflow im
    ''' Jahr 0 ist -15.000 - 2.850 USt + 10.000 Kredit = -7.850 EUR, die Annuität
    ''' 10.000 * 0,05 * 1,05^10 / (1,05^10 - 1) = 1.295,05 EUR; die Ansicht "Cashflow" zeigt das
    ''' Cashflow-Diagramm, die Ansicht "Finanzplan" den Finanzplan bis zum Jahr 20; für den Kredit
    ''' steht eine eigene Ansicht in der Auswahl.
    ''' </summary>
    <Fact>
    Public Sub AnalyseseiteZeigtCashflowUndFinanzplanDesProjekts()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.WirtProjekt = zehnKWp()
            ' die Anwenderdaten (sonst aus der Datei des Anwenders): Land Deutschland
            ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Dim l_Seite As New GUI.Service.UserWirtschaftlichkeitsAnalyse
                l_Hauptfenster.addHandlers(l_Seite)

                l_Seite.setAktiv()

                Assert.Equal(-7850D, l_Seite.pnlDiagram.Project.NetCashFlow(0))
                Assert.Equal(1295.05D, Decimal.Round(l_Seite.pnlTabelle.Project.CreditPayment(0, 1), 2))
                Assert.NotNull(l_Seite.pnlUebersucht.Project)
                ' 5 feste Ansichten, 1 Kredit, 4 weitere
                Assert.Equal(10, l_Seite.comboAnsicht.Items.Count)

                l_Seite.comboAnsicht.SelectedIndex = 3
                Assert.Equal(Galnelio.Wirtschaftlichkeit.Controls.DiagramType.CashFlow, l_Seite.pnlDiagram.DiagramType)
                Assert.IsType(Of Galnelio.Wirtschaftlichkeit.Diagram.CashFlowDiagram)(l_Seite.pnlDiagram.DiagramData)
                l_Seite.comboAnsicht.SelectedIndex = 2
                Assert.Same(l_Seite.pnlTabelle.Financeplan, l_Seite.pnlTabelle.TableData)
                Assert.Equal(20, l_Seite.pnlTabelle.Financeplan.YearEnd)
            End Using
        End Using
    End Sub

End Class
