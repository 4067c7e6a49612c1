Imports Xunit
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Typ = Galnelio.Wirtschaftlichkeit.Konverter.Typ
Imports Galnelio.Helper.XML

''' <summary>
''' Die Seiten der Wirtschaftlichkeit: Eingaben, fester Kredit in der Projektdatei, Analyse.
''' </summary>
Public Class WirtschaftlichkeitsseitenTest
    ' Die Eingabeseite der Wirtschaftlichkeit (Finanzierung), wie die Navigation sie zeigt: sie lädt die
    ' Wirtschaftlichkeitsdaten des Projekts in ihre Felder, übernimmt die Eingaben ins Projekt, und die
    ' Analyse rechnet mit ihnen.
    ''' <summary>10 kWp, 15.000 EUR, 19 % USt, ein Annuitätendarlehen über 10.000 EUR (wie WirtschaftlichkeitsseitenTest).</summary>
    Friend Shared Function zehnKWp() As Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        Dim l_Projekt As New Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        l_Projekt.WirtProjektdaten = New Projektdaten With {.Anlagentyp = Typ.Anlagentyp.AufGebaeude, .Anlagengroesse = 10D, .SpezJahresertrag = 950,
                                                            .InbetriebnahmeJahr = 2013, .InbetriebnahmeMonat = 1, .Nutzungsdauer = 20,
                                                            .EinspeiseverguetungManuell = 0.17D, .EinspeiseverguetungManuellCombo = 20}
        Dim l_Finanzierung As New Finanzierung
        l_Finanzierung.Investitionskosten.Berechnungsart = BerechnungInvestitionskosten.Pauschal
        l_Finanzierung.Investitionskosten.GesamtsummePauschal = 15000D
        l_Finanzierung.Steuer.UmsatzsteuerAbzug = True
        l_Finanzierung.Steuer.Steuersatz = 19D
        Dim l_Kondition As New Kreditkondition("Annuitätendarlehen", 100D, Typ.Tilgungsart.Annuitaet, Typ.Tilgungsfrequenz.Jaehrlich, False, 0D, "Hausbank",
                                               New List(Of Variante) From {New Variante("10 Jahre", 10, 0, 10, 5D)})
        l_Finanzierung.KreditListe = New List(Of Kredit) From {New Kredit(10000D, l_Kondition, 0, 0)}
        l_Projekt.WirtFinanzierung = l_Finanzierung
        l_Projekt.WirtBetriebskosten = New Betriebskosten With {.Betrieskostenart = BetriebskostenAngabe.Pauschal, .PauschalKosten = 1D}
        Return l_Projekt
    End Function

    ''' <summary>
    ''' Die Seite zeigt die Investition und den Kredit des Projekts; eine Wartung von 200 EUR im
    ''' Jahr, auf der Seite eingegeben und übernommen, steht in den laufenden Kosten, mit denen die
    ''' Analyse rechnet (Betriebskosten als Einzelposten statt 1 % pauschal); die Aufteilung der
    ''' Abschreibung füllt das nächste Jahr bis 100 % auf und kommt so ins Projekt; "Kredite verwalten"
    ''' öffnet den Kreditkonditionen-Editor.
    ''' </summary>
    <Fact>
    Public Sub WartungAufDerSeiteReichtInDieAnalyse()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "c4_" & Guid.NewGuid().ToString("N")))
        Try
            Using l_Start As New Programmstart()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.WirtProjekt = zehnKWp()
                ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsFinanzierung)
                    Assert.Equal("15000", l_Seite.txtAnschaffung.Text)
                    Assert.Equal(1, l_Seite.PanelKredite.Controls.OfType(Of Galnelio.Controls.ComboBox)().Count(Function(c) c.Text = "10 Jahre"))

                    ' "Kredite verwalten" öffnet den Kreditkonditionen-Editor (geschlossen, sobald er offen ist)
                    Dim l_Editor As FrmKreditkonditionen = Nothing
                    Using l_Uhr As New System.Windows.Forms.Timer With {.Interval = 100}
                        AddHandler l_Uhr.Tick, Sub()
                                                   l_Editor = System.Windows.Forms.Application.OpenForms.OfType(Of FrmKreditkonditionen)().FirstOrDefault()
                                                   If l_Editor IsNot Nothing Then l_Uhr.Stop() : l_Editor.Close()
                                               End Sub
                        l_Uhr.Start()
                        l_Seite.buKrediteVerwalten.PerformClick()
                    End Using
                    Assert.NotNull(l_Editor)

                    l_Seite.txtWartung.Text = "200"
                    ' 60 % der Abschreibung im ersten Jahr lassen 40 % für das zweite
                    l_Seite.nudAufteilungJahr1.Value = 60
                    l_Seite.SaveMe()
                    Assert.Equal({60, 40, 0, 0, 0}, ModPVscout.g_projekt.WirtProjekt.Finanzierung.Steuer.AufteilungJahre)
                    ' was die Seite geladen hat, schreibt sie unverändert zurück
                    Assert.Equal(2013, ModPVscout.g_projekt.WirtProjekt.WirtProjektdaten.InbetriebnahmeJahr)
                    Assert.Equal(0.17D, ModPVscout.g_projekt.WirtProjekt.WirtProjektdaten.EinspeiseverguetungManuell)
                    hauptfenster.ShowUserCtrl("WirtschaftlichkeitUebersicht", False)
                    Dim l_Analyse = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsAnalyse)

                    Assert.Equal(200D, l_Analyse.pnlDiagram.Project.Installation.RunningCosts.Repair)
                    Assert.Equal(200D, l_Analyse.pnlDiagram.Project.RunningCosts(2))
                    ' Jahr 0: -15.000 - 2.850 USt + 10.000 Kredit, wie vor dem Speichern
                    Assert.Equal(-7850D, l_Analyse.pnlDiagram.Project.NetCashFlow(0))
                    ' der Kredit behält den Zins seiner Kondition: Annuität 10.000 * 0,05 * 1,05^10 / (1,05^10 - 1)
                    Assert.Equal(1295.05D, Decimal.Round(l_Analyse.pnlTabelle.Project.CreditPayment(0, 1), 2))
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

    ''' <summary>
    ''' Die Aufteilung der Abschreibung: 10, 50 und 20 % lassen das fünfte Jahr mit 20 % auffüllen; 90 % im zweiten Jahr
    ''' setzen die späteren Jahre auf 0 (vorher blieben 20 % im fünften Jahr, 120 % in der Summe).
    ''' </summary>
    <Fact>
    Public Sub AufteilungDerAbschreibungBleibtBei100Prozent()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "c4_" & Guid.NewGuid().ToString("N")))
        Try
            Using l_Start As New Programmstart()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.WirtProjekt = zehnKWp()
                ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsFinanzierung)
                    l_Seite.nudAufteilungJahr1.Value = 10
                    l_Seite.nudAufteilungJahr2.Value = 50
                    l_Seite.nudAufteilungJahr3.Value = 20
                    l_Seite.nudAufteilungJahr4.Value = 0
                    Assert.Equal(20D, l_Seite.nudAufteilungJahr5.Value)
                    l_Seite.nudAufteilungJahr2.Value = 90
                    l_Seite.SaveMe()
                    Assert.Equal({10, 90, 0, 0, 0}, ModPVscout.g_projekt.WirtProjekt.Finanzierung.Steuer.AufteilungJahre)
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

    ''' <summary>
    ''' Der Kreditkonditionen-Editor: die Zinsbindung, die der Anwender im Feld unter der Kondition
    ''' eingibt, nimmt OK an (ohne sie lehnt OK die Kondition ab) und speichert sie mit der Kondition.
    ''' </summary>
    <Fact>
    Public Sub ZinsbindungImEditorEingegeben()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "c4_" & Guid.NewGuid().ToString("N")))
        Try
            Using l_Start As New Programmstart()
                ModPVscout.g_projekt = New Projekt()
                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                    IO.Directory.CreateDirectory(ModPfadangaben.getPfadDatabase())
                    Dim l_Konditionen As New List(Of Kreditkondition)
                    Using l_Editor As New FrmKreditkonditionen(l_Hauptfenster, New List(Of Kreditkondition), New List(Of Variante), l_Konditionen)
                        l_Editor.Show()
                        l_Editor.cboKonditionen.Text = "KfW 270"
                        Dim l_Feld = DirectCast(l_Editor.Controls.Find("NumericUpDown2", True).Single(), Galnelio.Controls.NumericUpDown)
                        Assert.True(l_Feld.Visible)
                        l_Feld.Value = 10
                        DirectCast(l_Editor.Controls.Find("buFrmBaseOk", True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()
                        Assert.False(l_Editor.Visible)
                    End Using
                    Assert.Equal(10, l_Konditionen.Single().Bindungsdauer)
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

    ' Der feste Kredit der Wirtschaftlichkeitsseite (Betrag und fester Zinssatz) in der Projektdatei:
    ' auf der Seite eingegeben, mit dem Projekt gespeichert (wie SaveProject) und geöffnet (wie
    ' OpenProject), zeigt die Seite ihn wieder.

    <Fact>
    Public Sub FesterKreditKommtAusDerProjektdateiZurueck()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim l_Ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "e4_" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Ordner)
        Try
            Using l_Start As New Programmstart()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.WirtProjekt = WirtschaftlichkeitsseitenTest.zehnKWp()
                ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
                Dim l_Datei As String = IO.Path.Combine(l_Ordner, "Kredit.pvs")
                IO.Directory.CreateDirectory(l_Ordner)
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsFinanzierung)
                    l_Seite.txtKreditbetrag.Text = "8000"
                    l_Seite.txtFixerZinssatz.Text = "3"
                    l_Seite.SaveMe()
                    Assert.True(Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))

                    Dim l_Gelesen As New Projekt
                    Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Gelesen, enumSerialisationType.verschluesselt, False)
                    Assert.Equal(8000D, l_Gelesen.Wirtschaftlichkeit.Finanzierung.Kredit.Betrag)
                    Assert.Equal(3D, l_Gelesen.Wirtschaftlichkeit.Finanzierung.Kredit.Zinssatz)
                    ' der Bankkredit der Liste bleibt daneben, wie er war
                    Assert.Equal(10000D, l_Gelesen.Wirtschaftlichkeit.Finanzierung.KreditListe.Single().Betrag)
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

    ' Die Seite Wirtschaftlichkeitsanalyse, wie das Hauptfenster sie anbindet: sie holt die
    ' Wirtschaftlichkeitsdaten des Projekts über das Hauptfenster und zeigt, was 007 daraus rechnet.

    ''' <summary>10 kWp, 15.000 EUR pauschal, 19 % USt, 1 % Betriebskosten, 10.000 EUR Annuitätendarlehen 10 Jahre zu 5 %.</summary>
    Private Shared Function zehnKWpMitKalkulationszins() As Galnelio.Wirtschaftlichkeit.Konverter.Projekt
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
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.WirtProjekt = zehnKWpMitKalkulationszins()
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
