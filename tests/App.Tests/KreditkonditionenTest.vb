' Drives the credit-condition editor and the financing page through real WinForms windows and
' checks what they save and compute. Each test points XDG_CONFIG_HOME at a fresh, uniquely named
' temp folder and restores the previous value in Finally, so runs start from their own
' configuration location. The shipped conditions are copied in as Bank.conv before Programmstart
' is constructed; finanzierungsseite then builds one fixed project and opens the financing page,
' and imEditor opens the editor through its button and acts on it from timers while that click
' runs. Controls are reached by name or by fixed position, so layout changes break the tests.
Imports Xunit
Imports Galnelio.Wirtschaftlichkeit.Konverter
Imports Typ = Galnelio.Wirtschaftlichkeit.Konverter.Typ

''' <summary>
''' Die Kreditkonditionen: der Editor der Wirtschaftlichkeitsseite und die mitgelieferten Konditionen.
''' </summary>
Public Class KreditkonditionenTest
    ' Der Kreditkonditionen-Editor, wie die Wirtschaftlichkeitsseite ihn öffnet (buKrediteVerwalten_Click:
    ' das Hauptfenster als Besitzer, die Liste der Konditionen, die er bearbeitet).
    Private Shared Sub klicke(ByVal p_Editor As FrmKreditkonditionen, ByVal p_Knopf As String)
        ' Find with True searches nested containers as well; Single throws when no control or more
        ' than one has the name, so a renamed button fails the test at once instead of silently
        ' doing nothing.
        DirectCast(p_Editor.Controls.Find(p_Knopf, True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()
    End Sub

    ''' <summary>
    ''' Eine neue Kondition mit einer Variante, mit OK bestätigt, steht in Datenbank_Kreditkonditionen.dat;
    ''' ein Editor, der die Liste selbst liest, zeigt sie mit ihren Werten, und sein OK schreibt sie
    ''' unverändert zurück (die Zeile einer gelesenen Variante hat dieselben Spalten wie eine neue:
    ''' Darlehenssumme, Auszahlung, Nominalzins, Laufzeit).
    ''' </summary>
    <Fact>
    Public Sub KreditkonditionImEditorGespeichertUndGelesen()
        ' The previous value may be Nothing; setting Nothing again in Finally removes the
        ' variable, so the process environment ends as it started.
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        ' Format N gives 32 hex digits without hyphens, so every run uses a new folder name; the
        ' folder itself is not created here.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "b1_" & Guid.NewGuid().ToString("N")))
        Try
            Using l_Start As New Programmstart()
                ' The global project is replaced before the main window is built, so the window
                ' starts from an empty project rather than whatever an earlier test left in the
                ' shared global.
                ModPVscout.g_projekt = New Projekt()
                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    ' The window is registered as g_dlgMain and its events are attached before it
                    ' is passed to the editor as owner.
                    ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                    ' The database folder is created up front; the assertion after the first
                    ' editor expects OK to have written Datenbank_Kreditkonditionen.dat into it.
                    IO.Directory.CreateDirectory(ModPfadangaben.getPfadDatabase())
                    Dim l_Datei As String = IO.Path.Combine(ModPfadangaben.getPfadDatabase(), "Datenbank_Kreditkonditionen.dat")

                    ' This editor gets an empty, non-Nothing list as fourth argument; the second
                    ' editor below differs only in passing Nothing there, and then shows the
                    ' condition saved here.
                    Using l_Editor As New FrmKreditkonditionen(l_Hauptfenster, New List(Of Kreditkondition), New List(Of Variante), New List(Of Kreditkondition))
                        ' Show is non-modal, so the test keeps control, the form's controls exist
                        ' and its Visible flag can be checked after OK.
                        l_Editor.Show()
                        l_Editor.cboKonditionen.Text = "KfW 270"
                        l_Editor.tbBindungsdauer.Value = 10
                        ' Index 1 of the credit type list becomes Tilgungsart.Rate in the saved
                        ' condition, as asserted further down.
                        l_Editor.cboTypKredit.SelectedIndex = 1
                        ' Index 1 of the repayment frequency list becomes Vierteljaehrlich; in the
                        ' other tests index 0 gives Monatlich and index 2 Halbjaehrlich.
                        l_Editor.cboTilgungsfrequenz.SelectedIndex = 1
                        ' After this click Panel1 holds the controls of one variant row, which the
                        ' following lines fill by position.
                        klicke(l_Editor, "ButtonLanguage1")
                        ' Positions map to the saved fields: 0 is the variant name, 2 the nominal
                        ' rate, 4 the payout, 6 the loan amount and 7 the term, so a change to the
                        ' row layout shifts every index here and in the other tests.
                        Dim l_Zeile = l_Editor.Panel1.Controls
                        l_Zeile(0).Text = "20 Jahre"
                        DirectCast(l_Zeile(2), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text = "4"
                        DirectCast(l_Zeile(4), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text = "98"
                        DirectCast(l_Zeile(6), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text = "50000"
                        DirectCast(l_Zeile(7), Galnelio.Controls.NumericUpDown).Value = 20
                        ' OK is expected to save and hide the editor, checked through Visible
                        ' right after the click.
                        klicke(l_Editor, "buFrmBaseOk")
                        Assert.False(l_Editor.Visible)
                    End Using
                    ' The file must exist after the first editor alone, before the second editor
                    ' reads it.
                    Assert.True(IO.File.Exists(l_Datei))

                    Using l_Editor As New FrmKreditkonditionen(l_Hauptfenster, New List(Of Kreditkondition), New List(Of Variante), Nothing)
                        l_Editor.Show()
                        ' The second editor reads the saved list itself and shows the condition
                        ' name and, at position 6 of the first row, the loan amount.
                        Assert.Equal("KfW 270", l_Editor.cboKonditionen.Text)
                        Assert.Equal("50000", DirectCast(l_Editor.Panel1.Controls(6), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text)
                        ' Its OK writes the list back; the file is deserialized only after this,
                        ' so the assertions below cover the data after both editors.
                        klicke(l_Editor, "buFrmBaseOk")
                    End Using

                    Dim l_Gelesen As List(Of Kreditkondition) = Nothing
                    ' The binary serialization type has to match how the file was written; the
                    ' result arrives through the ByRef argument, and Single fails unless exactly
                    ' one condition was stored.
                    ModPVscout.g_SerializerDatenbanken.startDeSerialize(Of List(Of Kreditkondition))(l_Datei, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.binaer)
                    Dim l_Kondition As Kreditkondition = l_Gelesen.Single()
                    Assert.Equal("KfW 270", l_Kondition.Bezeichnung)
                    Assert.Equal(10, l_Kondition.Bindungsdauer)
                    Assert.Equal(Typ.Tilgungsart.Rate, l_Kondition.Tilgungsart)
                    Assert.Equal(Typ.Tilgungsfrequenz.Vierteljaehrlich, l_Kondition.Tilgungsfrequenz)
                    ' Single again demands exactly one variant, so an OK that duplicated the row
                    ' would fail here.
                    Dim l_Variante As Variante = l_Kondition.VariantenListe.Single()
                    Assert.Equal("20 Jahre", l_Variante.Name)
                    Assert.Equal(4D, l_Variante.Nominalzins)
                    Assert.Equal(98D, l_Variante.Auszahlung)
                    Assert.Equal(50000D, l_Variante.Darlehenssumme)
                    Assert.Equal(20, l_Variante.Laufzeit)
                End Using
            End Using
        Finally
            ' Runs even when an assertion fails, so later tests do not inherit this test's
            ' configuration location.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

    ' Die Kreditkonditionen, die mitgeliefert werden (008_Galnelio/data/Finanzierung, vom Start als
    ' Bank.conv in die Anwenderdaten kopiert): die Finanzierungsseite bietet sie in jeder Kreditzeile
    ' an, und die Analyse rechnet mit der gewählten Kondition und Variante.

    <Fact>
    Public Sub KreditzeileWaehltMitgelieferteKondition()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        ' Each test uses its own prefix plus a new GUID, so no two tests share a configuration
        ' folder.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "c12_" & Guid.NewGuid().ToString("N")))
        Try
            ' Walks up from the test binaries until a folder containing 008_Galnelio is found;
            ' without one, l_Repo eventually becomes Nothing and the loop fails with an exception.
            Dim l_Repo As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.Directory.Exists(IO.Path.Combine(l_Repo.FullName, "008_Galnelio"))
                l_Repo = l_Repo.Parent
            Loop
            ' The data folder is created and the shipped file copied before Programmstart runs;
            ' File.Copy without overwrite throws if Bank.conv already exists.
            IO.Directory.CreateDirectory(ModPfadangaben.getPfadWirtschaftlichkeitDaten())
            IO.File.Copy(IO.Path.Combine(l_Repo.FullName, "008_Galnelio", "data", "Finanzierung"),
                         IO.Path.Combine(ModPfadangaben.getPfadWirtschaftlichkeitDaten(), "Bank.conv"))
            Using l_Start As New Programmstart()
                ' 10 kWp, 15.000 EUR netto, ein Kredit über 10.000 EUR (Kondition der Hausbank, nicht in der Liste)
                Dim l_Wirt As New Galnelio.Wirtschaftlichkeit.Konverter.Projekt
                l_Wirt.WirtProjektdaten = New Projektdaten With {.Anlagentyp = Typ.Anlagentyp.AufGebaeude, .Anlagengroesse = 10D, .SpezJahresertrag = 950,
                                                                 .InbetriebnahmeJahr = 2013, .InbetriebnahmeMonat = 1, .Nutzungsdauer = 20,
                                                                 .EinspeiseverguetungManuell = 0.17D, .EinspeiseverguetungManuellCombo = 20}
                Dim l_Finanzierung As New Finanzierung
                l_Finanzierung.Investitionskosten.Berechnungsart = BerechnungInvestitionskosten.Pauschal
                l_Finanzierung.Investitionskosten.GesamtsummePauschal = 15000D
                ' This fixed condition sits on the single credit of 10.000 EUR; the row's
                ' selections below replace it with a shipped condition before the analysis runs.
                Dim l_Eigene As New Kreditkondition("Annuitätendarlehen", 100D, Typ.Tilgungsart.Annuitaet, Typ.Tilgungsfrequenz.Jaehrlich, False, 0D, "Hausbank",
                                                    New List(Of Variante) From {New Variante("10 Jahre", 10, 0, 10, 5D)})
                l_Finanzierung.KreditListe = New List(Of Kredit) From {New Kredit(10000D, l_Eigene, 0, 0)}
                l_Wirt.WirtFinanzierung = l_Finanzierung
                l_Wirt.WirtBetriebskosten = New Betriebskosten With {.Betrieskostenart = BetriebskostenAngabe.Pauschal, .PauschalKosten = 1D}
                ' A new global project receives the economics project and user data with country
                ' DE before the main window is created.
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.WirtProjekt = l_Wirt
                ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    ' initialisieren runs before ShowUserCtrl, as in finanzierungsseite; the
                    ' DirectCast of SelectedElement below throws if a different page ended up
                    ' selected.
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsFinanzierung)
                    ' Row controls carry the row number as suffix, so ComboKreditFinanzierung1 is
                    ' the combo of the first and only credit row.
                    Dim l_Kondition = DirectCast(l_Seite.PanelKredite.Controls("ComboKreditFinanzierung1"), Galnelio.Controls.ComboBox)
                    ' The shipped file yields exactly these two conditions in this order; the
                    ' indices used in the other tests rely on it.
                    Assert.Equal({"KfW 270 Erneuerbare Energien", "Ratenkredit Hausbank"}, l_Kondition.Items.Cast(Of String)())

                    ' Selecting the second condition fills the variant combo with that condition's
                    ' variants.
                    l_Kondition.SelectedIndex = 1
                    Dim l_Variante = DirectCast(l_Seite.PanelKredite.Controls("ComboVarianteFinanzierung1"), Galnelio.Controls.ComboBox)
                    Assert.Equal({"10 Jahre", "15 Jahre"}, l_Variante.Items.Cast(Of String)())
                    l_Variante.SelectedIndex = 0
                    ' neu gezeigte Kreditzeilen (z. B. nach der Einkommensteuer): das Feld der Auszahlung zeigt den Auszahlungsbetrag, nicht die Nebenkosten (0)
                    GetType(GUI.Service.UserWirtschaftlichkeitsFinanzierung).GetMethod("RefreshControls", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(l_Seite, Nothing)
                    ' If RefreshControls is renamed, GetMethod on the line above returns Nothing
                    ' and the call fails before this check is reached.
                    Assert.NotEqual(0D, CDec(DirectCast(l_Seite.PanelKredite.Controls("labVMAuszahlungsbetrag1"), Galnelio.Controls.TextBoxDescValueUnitLanguage).Value))
                    ' SaveMe writes the selections into the global project; the analysis page
                    ' opened next is expected to reflect them.
                    l_Seite.SaveMe()
                    hauptfenster.ShowUserCtrl("WirtschaftlichkeitUebersicht", False)
                    ' Decimal.Round rounds half to even by default: 1000 + 529.375 = 1529.375
                    ' becomes 1529.38, since 8 is the even neighbour.
                    Dim l_Analyse = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsAnalyse)
                    ' Ratenkredit 10 Jahre zu 5,5 %, vierteljährlich: 1.000 EUR Tilgung im ersten Jahr und
                    ' 0,055 / 4 * (10.000 + 9.750 + 9.500 + 9.250) = 529,38 EUR Zinsen
                    Assert.Equal(1529.38D, Decimal.Round(l_Analyse.pnlTabelle.Project.CreditPayment(0, 1), 2))
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

    ''' <summary>
    ''' Kredite verwalten auf der Finanzierungsseite: der Editor behält die Nachkommastellen des Zinssatzes (die
    ''' mitgelieferten 4,30 / 4,60 % ohne Änderung, getippte 3,5 %; die Zeile rundete auf ganze Zahlen, 4 / 5 / 4), und der Kreditplan rechnet mit ihm.
    ''' </summary>
    <Fact>
    Public Sub KreditkonditionBehaeltZinsMitNachkommastellen()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "c13_" & Guid.NewGuid().ToString("N")))
        Try
            Dim l_Repo As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.Directory.Exists(IO.Path.Combine(l_Repo.FullName, "008_Galnelio"))
                l_Repo = l_Repo.Parent
            Loop
            IO.Directory.CreateDirectory(ModPfadangaben.getPfadWirtschaftlichkeitDaten())
            IO.File.Copy(IO.Path.Combine(l_Repo.FullName, "008_Galnelio", "data", "Finanzierung"),
                         IO.Path.Combine(ModPfadangaben.getPfadWirtschaftlichkeitDaten(), "Bank.conv"))
            Using l_Start As New Programmstart()
                ' wie KreditzeileWaehltMitgelieferteKondition: 10 kWp, 15.000 EUR, ein Kredit über 10.000 EUR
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
                    ' Der Editor zeigt KfW 270 (4,30 / 4,60 / 4,80 %): in der dritten Zeile wird 3,5 getippt, dann OK.
                    Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                        ' The timer keeps polling every 200 ms until an editor is open; ToList
                        ' copies OpenForms first because clicking OK closes the form and would
                        ' change the collection being enumerated.
                        AddHandler l_Antwort.Tick, Sub()
                                                       For Each l_Editor As FrmKreditkonditionen In System.Windows.Forms.Application.OpenForms.OfType(Of FrmKreditkonditionen).ToList()
                                                           ' Stopped before acting, so the change and the OK
                                                           ' click happen only once.
                                                           l_Antwort.Stop()
                                                           ' Position 22 is the third row's rate field,
                                                           ' counting from 2 in the first row;
                                                           ' (3.5D).ToString() formats with the current culture
                                                           ' instead of a fixed separator.
                                                           DirectCast(l_Editor.Panel1.Controls(22), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text = (3.5D).ToString()
                                                           klicke(l_Editor, "buFrmBaseOk")
                                                       Next
                                                   End Sub
                        ' Started before the click; Forms timer ticks are raised through the UI
                        ' message loop, so they can fire while the click still has the editor
                        ' open.
                        l_Antwort.Start()
                        l_Seite.buKrediteVerwalten.PerformClick()
                    End Using
                    ' After the editor closes, the first credit row is switched to the first
                    ' condition and its first variant.
                    DirectCast(l_Seite.PanelKredite.Controls("ComboKreditFinanzierung1"), Galnelio.Controls.ComboBox).SelectedIndex = 0
                    DirectCast(l_Seite.PanelKredite.Controls("ComboVarianteFinanzierung1"), Galnelio.Controls.ComboBox).SelectedIndex = 0
                    l_Seite.SaveMe()
                    ' All three rates of the saved condition must keep their decimals: the two
                    ' shipped ones unchanged and the typed 3.5.
                    Assert.Equal({4.3D, 4.6D, 3.5D}, ModPVscout.g_projekt.WirtProjekt.WirtFinanzierung.KreditListe(0).Kreditkondition.VariantenListe.Select(Function(v) v.Nominalzins))
                    hauptfenster.ShowUserCtrl("WirtschaftlichkeitUebersicht", False)
                    Dim l_Analyse = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsAnalyse)
                    ' der Kreditplan rechnet mit der gewählten Variante, 5 Jahre zu 4,30 %, vierteljährlich: 4 * 10.000 * q / (1 - (1 + q)^-20),
                    ' q = 0,043 / 4: 2.233,39 EUR im ersten Jahr (mit 4 %: 2.216,61)
                    Assert.Equal(2233.39D, Decimal.Round(l_Analyse.pnlTabelle.Project.CreditPayment(0, 1), 2))
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

    ''' <summary>
    ''' Eine im Editor geänderte Kondition (KfW 270, 5 Jahre: 3,55 % statt 4,30 %, halbjährlich statt
    ''' vierteljährlich) bietet die Finanzierungsseite nach einem Neustart an, und der Kreditplan rechnet mit ihr
    ''' (die Seite las Bank.conv, nicht die Liste des Editors).
    ''' </summary>
    <Fact>
    Public Sub GeaenderteKreditkonditionNachNeustart()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "kn_" & Guid.NewGuid().ToString("N")))
        Try
            ' Bank.conv is in place before the first Programmstart, and the second start below
            ' runs on the same configuration location.
            mitgelieferteKonditionen()
            Using l_Start As New Programmstart()
                Using hauptfenster As FrmMain = finanzierungsseite()
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsFinanzierung)
                    ' Position 2 is the first variant's rate, the 5-year variant of the first
                    ' condition; frequency index 2 is Halbjaehrlich, asserted after the restart.
                    imEditor(l_Seite, Sub(l_Editor)
                                          DirectCast(l_Editor.Panel1.Controls(2), Galnelio.Controls.TextBoxDescValueUnitLanguage).Text = (3.55D).ToString()
                                          l_Editor.cboTilgungsfrequenz.SelectedIndex = 2
                                          klicke(l_Editor, "buFrmBaseOk")
                                      End Sub)
                End Using
            End Using

            ' Neustart
            Using l_Start As New Programmstart()
                ' A second Programmstart and a fresh window; finanzierungsseite replaces the
                ' global project again, so the changed condition can only reach the row through
                ' what was saved.
                Using hauptfenster As FrmMain = finanzierungsseite()
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsFinanzierung)
                    ' The first condition and its first variant are selected and then saved, so
                    ' KreditListe(0) carries the condition as the page offers it after the
                    ' restart.
                    DirectCast(l_Seite.PanelKredite.Controls("ComboKreditFinanzierung1"), Galnelio.Controls.ComboBox).SelectedIndex = 0
                    DirectCast(l_Seite.PanelKredite.Controls("ComboVarianteFinanzierung1"), Galnelio.Controls.ComboBox).SelectedIndex = 0
                    l_Seite.SaveMe()
                    Dim l_Kondition As Kreditkondition = ModPVscout.g_projekt.WirtProjekt.WirtFinanzierung.KreditListe(0).Kreditkondition
                    Assert.Equal(Typ.Tilgungsfrequenz.Halbjaehrlich, l_Kondition.Tilgungsfrequenz)
                    Assert.Equal(3.55D, l_Kondition.VariantenListe(0).Nominalzins)
                    hauptfenster.ShowUserCtrl("WirtschaftlichkeitUebersicht", False)
                    Dim l_Analyse = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsAnalyse)
                    ' 5 Jahre zu 3,55 %, halbjährlich: 2 * 10.000 * q / (1 - (1 + q)^-10), q = 0,0355 / 2
                    Assert.Equal(2200.4D, Decimal.Round(l_Analyse.pnlTabelle.Project.CreditPayment(0, 1), 2))
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

    ''' <summary>
    ''' OK auf dem mitgelieferten Ratenkredit der Hausbank, ohne Änderung, schließt den Editor ohne Meldung.
    ''' </summary>
    <Fact>
    Public Sub MitgelieferterRatenkreditOhneAenderungMitOk()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "ko_" & Guid.NewGuid().ToString("N")))
        Try
            mitgelieferteKonditionen()
            Using l_Start As New Programmstart()
                Using hauptfenster As FrmMain = finanzierungsseite()
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsFinanzierung)
                    ' Set inside the step while the editor is still alive and read after imEditor
                    ' returns.
                    Dim l_Offen As Boolean
                    imEditor(l_Seite, Sub(l_Editor)
                                          ' Index 1 is the second shipped condition, the rate
                                          ' credit, as listed in
                                          ' KreditzeileWaehltMitgelieferteKondition.
                                          l_Editor.cboKonditionen.SelectedIndex = 1
                                          klicke(l_Editor, "buFrmBaseOk")
                                          ' Visible is read right after the OK click within the
                                          ' same tick; False means OK closed the editor itself.
                                          l_Offen = l_Editor.Visible
                                      End Sub)
                    ' imEditor additionally fails if a message box appeared, so this test covers
                    ' both: no message and a closed editor.
                    Assert.False(l_Offen)
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

    ''' <summary>
    ''' Der mitgelieferte Ratenkredit der Hausbank, auf monatliche Tilgung gestellt: OK schließt den Editor
    ''' ohne Meldung und die Kondition tilgt monatlich (vorher wies CheckKonditionen monatlich ab).
    ''' </summary>
    <Fact>
    Public Sub RatenkreditMonatlichMitOk()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "km_" & Guid.NewGuid().ToString("N")))
        Try
            mitgelieferteKonditionen()
            Using l_Start As New Programmstart()
                Using hauptfenster As FrmMain = finanzierungsseite()
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsFinanzierung)
                    Dim l_Offen As Boolean
                    imEditor(l_Seite, Sub(l_Editor)
                                          l_Editor.cboKonditionen.SelectedIndex = 1
                                          ' Index 0 of the frequency list is Monatlich, checked on
                                          ' the saved credit at the end.
                                          l_Editor.cboTilgungsfrequenz.SelectedIndex = 0
                                          klicke(l_Editor, "buFrmBaseOk")
                                          l_Offen = l_Editor.Visible
                                      End Sub)
                    Assert.False(l_Offen)
                    ' The row picks the changed rate credit, so the frequency asserted below is
                    ' the one set in the editor.
                    DirectCast(l_Seite.PanelKredite.Controls("ComboKreditFinanzierung1"), Galnelio.Controls.ComboBox).SelectedIndex = 1
                    DirectCast(l_Seite.PanelKredite.Controls("ComboVarianteFinanzierung1"), Galnelio.Controls.ComboBox).SelectedIndex = 0
                    l_Seite.SaveMe()
                    Assert.Equal(Typ.Tilgungsfrequenz.Monatlich, ModPVscout.g_projekt.WirtProjekt.WirtFinanzierung.KreditListe(0).Kreditkondition.Tilgungsfrequenz)
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

    ' die mitgelieferten Konditionen, wie der Start sie als Bank.conv in die Anwenderdaten kopiert
    Private Shared Sub mitgelieferteKonditionen()
        ' Same repository search as in the tests above; the source Finanzierung is a file under
        ' data, copied under the name Bank.conv into the folder from
        ' getPfadWirtschaftlichkeitDaten.
        Dim l_Repo As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until IO.Directory.Exists(IO.Path.Combine(l_Repo.FullName, "008_Galnelio"))
            l_Repo = l_Repo.Parent
        Loop
        ' Called before Programmstart in each test that uses it; File.Copy without overwrite
        ' throws if Bank.conv is already present.
        IO.Directory.CreateDirectory(ModPfadangaben.getPfadWirtschaftlichkeitDaten())
        IO.File.Copy(IO.Path.Combine(l_Repo.FullName, "008_Galnelio", "data", "Finanzierung"),
                     IO.Path.Combine(ModPfadangaben.getPfadWirtschaftlichkeitDaten(), "Bank.conv"))
    End Sub

    ' das Hauptfenster auf der Finanzierungsseite eines neuen Projekts (10 kWp, 15.000 EUR, ein Kredit über 10.000 EUR)
    Private Shared Function finanzierungsseite() As FrmMain
        ' The values match the inline setup of the two tests above, so all credit-plan
        ' expectations start from the same project.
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
        ' The global project is replaced before FrmMain is constructed, so each call starts a new
        ' project, also after a restart.
        ModPVscout.g_projekt = New Projekt()
        ModPVscout.g_projekt.WirtProjekt = l_Wirt
        ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
        ' The window is returned undisposed; the caller owns it and disposes it through its Using
        ' block.
        Dim hauptfenster As New FrmMain()
        ModPVscout.g_dlgMain = hauptfenster
        hauptfenster.initialisieren()
        hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
        Return hauptfenster
    End Function

    ' Kredite verwalten auf der Finanzierungsseite: p_Schritt im Editor; eine Meldung (FrmMsgBox) wird
    ' geschlossen, dann der Editor, und lässt den Test scheitern
    Private Shared Sub imEditor(ByVal p_Seite As GUI.Service.UserWirtschaftlichkeitsFinanzierung, ByVal p_Schritt As Action(Of FrmKreditkonditionen))
        ' Set once any message box has been closed; read by the second timer and by the final
        ' assertion.
        Dim l_Meldung As Boolean
        Using l_Editor As New System.Windows.Forms.Timer With {.Interval = 200}, l_Meldungen As New System.Windows.Forms.Timer With {.Interval = 200}
            ' Stops on the first tick that finds an open editor and then runs p_Schritt for each
            ' editor found on that tick; ToList copies OpenForms since the step may close the
            ' form.
            AddHandler l_Editor.Tick, Sub()
                                          For Each l_Frm As FrmKreditkonditionen In System.Windows.Forms.Application.OpenForms.OfType(Of FrmKreditkonditionen).ToList()
                                              l_Editor.Stop()
                                              p_Schritt(l_Frm)
                                          Next
                                      End Sub
            ' Closes every open message box on each tick; once one has been seen and none are
            ' left, it also closes the editor, so a step that triggered a message does not leave
            ' the editor open.
            AddHandler l_Meldungen.Tick, Sub()
                                             Dim l_Offen As List(Of System.Windows.Forms.Form) = System.Windows.Forms.Application.OpenForms.OfType(Of Galnelio.Forms.FrmMsgBox).Cast(Of System.Windows.Forms.Form).ToList()
                                             ' The editor is closed here only after a message was
                                             ' seen; in a run without messages the step's own OK
                                             ' has to close it.
                                             If l_Offen.Count = 0 AndAlso l_Meldung Then l_Offen = System.Windows.Forms.Application.OpenForms.OfType(Of FrmKreditkonditionen).Cast(Of System.Windows.Forms.Form).ToList()
                                             For Each l_Frm As System.Windows.Forms.Form In l_Offen
                                                 l_Meldung = True
                                                 l_Frm.Close()
                                             Next
                                         End Sub
            ' Both timers start before the click that opens the editor; the second keeps running
            ' until the Using disposes it.
            l_Editor.Start()
            l_Meldungen.Start()
            p_Seite.buKrediteVerwalten.PerformClick()
        End Using
        ' Checked after the Using so both timers are disposed first; a message box during the step
        ' fails the calling test here.
        Assert.False(l_Meldung)
    End Sub

End Class
