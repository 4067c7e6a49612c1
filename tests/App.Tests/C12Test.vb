Imports Xunit
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Typ = Galnelio.Wirtschaftlichkeit.Konverter.Typ

''' <summary>
''' Die Kreditkonditionen, die mitgeliefert werden (008_Galnelio/data/Finanzierung, vom Start als
''' Bank.conv in die Anwenderdaten kopiert): die Finanzierungsseite bietet sie in jeder Kreditzeile
''' an, und die Analyse rechnet mit der gewählten Kondition und Variante.
''' </summary>
Public Class C12Test

    <Fact>
    Public Sub KreditzeileWaehltMitgelieferteKondition()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "c12_" & Guid.NewGuid().ToString("N")))
        Try
            Dim l_Repo As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.Directory.Exists(IO.Path.Combine(l_Repo.FullName, "008_Galnelio"))
                l_Repo = l_Repo.Parent
            Loop
            IO.Directory.CreateDirectory(ModPfadangaben.getPfadWirtschaftlichkeitDaten())
            IO.File.Copy(IO.Path.Combine(l_Repo.FullName, "008_Galnelio", "data", "Finanzierung"),
                         IO.Path.Combine(ModPfadangaben.getPfadWirtschaftlichkeitDaten(), "Bank.conv"))
            Using l_Start As New W18Start()
                ' 10 kWp, 15.000 EUR netto, ein Kredit über 10.000 EUR (Kondition der Hausbank, nicht in der Liste)
                Dim l_Wirt As New Galnelio.Wirtschaftlichkeit.Konverter.Projekt
                l_Wirt.WirtProjektdaten = New Projektdaten With {.Anlagentyp = Typ.Anlagentyp.AufGebaeude, .Anlagengroesse = 10D, .SpezJahresertrag = 950,
                                                                 .InbetriebnahmeJahr = 2013, .InbetriebnahmeMonat = 1, .Nutzungsdauer = 20,
                                                                 .EinspeiseverguetungManuell = 0.17D, .EinspeiseverguetungManuellCombo = 20}
                Dim l_Finanzierung As New Finanzierung
                l_Finanzierung.Investitionskosten.Berechnungsart = BerechnungInvestitionskosten.Pauschal
                l_Finanzierung.Investitionskosten.GesamtsummePauschal = 15000D
                Dim l_Eigene As New Kreditkondition("Annuitätendarlehen", 100D, Typ.Tilgungsart.Annuitaet, Typ.Tilgungsfrequenz.Jaehrlich, False, 0D, "Hausbank",
                                                    New List(Of Variante) From {New Variante("10 Jahre", 10, 0, 10, 5D)})
                l_Finanzierung.KreditListe = New List(Of Kredit) From {New Kredit(10000D, l_Eigene, 0, 0)}
                l_Wirt.WirtFinanzierung = l_Finanzierung
                l_Wirt.WirtBetriebskosten = New Betriebskosten With {.Betrieskostenart = BetriebskostenAngabe.Pauschal, .PauschalKosten = 1D}
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.WirtProjekt = l_Wirt
                ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsFinanzierung)
                    Dim l_Kondition = DirectCast(l_Seite.PanelKredite.Controls("ComboKreditFinanzierung1"), Galnelio.Controls.ComboBox)
                    Assert.Equal({"KfW 270 Erneuerbare Energien", "Ratenkredit Hausbank"}, l_Kondition.Items.Cast(Of String)())

                    l_Kondition.SelectedIndex = 1
                    Dim l_Variante = DirectCast(l_Seite.PanelKredite.Controls("ComboVarianteFinanzierung1"), Galnelio.Controls.ComboBox)
                    Assert.Equal({"10 Jahre", "15 Jahre"}, l_Variante.Items.Cast(Of String)())
                    l_Variante.SelectedIndex = 0
                    l_Seite.SaveMe()
                    hauptfenster.ShowUserCtrl("WirtschaftlichkeitUebersicht", False)
                    Dim l_Analyse = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsAnalyse)
                    ' Ratenkredit 10 Jahre zu 5,5 %, monatlich: 1.000 EUR Tilgung im ersten Jahr und
                    ' 0,055 / 12 * (10.000 + 9.916,67 + ... + 9.083,33) = 524,79 EUR Zinsen
                    Assert.Equal(1524.79D, Decimal.Round(l_Analyse.pnlTabelle.Project.CreditPayment(0, 1), 2))
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

End Class
