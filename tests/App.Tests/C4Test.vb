Imports Xunit
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Typ = Galnelio.Wirtschaftlichkeit.Konverter.Typ

''' <summary>
''' Die Eingabeseite der Wirtschaftlichkeit (Finanzierung), wie die Navigation sie zeigt: sie lädt die
''' Wirtschaftlichkeitsdaten des Projekts in ihre Felder, übernimmt die Eingaben ins Projekt, und die
''' Analyse rechnet mit ihnen.
''' </summary>
Public Class C4Test

    ''' <summary>10 kWp, 15.000 EUR, 19 % USt, ein Annuitätendarlehen über 10.000 EUR (wie W18WirtschaftlichkeitTest).</summary>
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
            Using l_Start As New W18Start()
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
    ''' Der Kreditkonditionen-Editor: die Zinsbindung, die der Anwender im Feld unter der Kondition
    ''' eingibt, nimmt OK an (ohne sie lehnt OK die Kondition ab) und speichert sie mit der Kondition.
    ''' </summary>
    <Fact>
    Public Sub ZinsbindungImEditorEingegeben()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "c4_" & Guid.NewGuid().ToString("N")))
        Try
            Using l_Start As New W18Start()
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

End Class
