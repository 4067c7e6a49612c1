Imports Xunit

''' <summary>
''' Die Eigenverbrauchs-Eingaben der Wirtschaftlichkeitsseite (UserWirtschaftlichkeitEigenverbrauch) reichen beim
''' Verlassen in die Eigenstromnutzung des Projekts: 007 rechnet mit Direktverbrauch, Quote und Strompreis, und der
''' Plan zählt den vermiedenen Netzbezug zu den Erlösen.
''' </summary>
Public Class WirtschaftlichkeitEigenverbrauchTest

    <Fact>
    Public Sub EigenverbrauchUndStrompreisReichenInDieAnalyse()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "we_" & Guid.NewGuid().ToString("N")))
        Try
            Using l_Start As New Programmstart()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsFinanzierung)
                    l_Seite.txtAnschaffung.Text = "12000"
                    l_Seite.txtLeistung.Text = "8"
                    l_Seite.txtSpezifischerErtrag.Text = "1000"
                    l_Seite.txtVerguetungssatz.Text = CStr(0.08D)
                    l_Seite.txtVerguetungsdauer.Text = "20"
                    l_Seite.cboMonat.SelectedIndex = 0
                    Dim l_Eigenverbrauch = l_Seite.UserWirtschaftlichkeitEigenverbrauch1
                    l_Eigenverbrauch.chkDirektverbrauch.Checked = True
                    l_Eigenverbrauch.nudDirektverbrauchsquote.Value = 50
                    l_Eigenverbrauch.txtKostenNetzbezugsstrom.Text = "30"

                    hauptfenster.ShowUserCtrl("WirtschaftlichkeitUebersicht", False)
                    Dim l_Daten = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsAnalyse).pnlTabelle.Project
                    Assert.True(l_Daten.Eigenstromnutzung.Direktverbrauch)
                    ' Jahr 1: die Hälfte von 8000 kWh selbst genutzt zu 0,30 EUR/kWh = 1200 EUR vermiedener Netzbezug,
                    ' die andere Hälfte eingespeist zu 0,08 EUR/kWh = 320 EUR
                    Assert.Equal(1200D, Decimal.Round(l_Daten.VermiedeneStrombezugskosten(1), 2))
                    Assert.Equal(320D, Decimal.Round(l_Daten.IncomeFuerEinspeisungBeiEigennutzung(1), 2))
                    ' ein gespeichertes Projekt: sein Startjahr des Direktverbrauchs wird gewählt und beim Lesen wieder geliefert
                    l_Eigenverbrauch.SchreibeWerte(New Galnelio.Wirtschaftlichkeit.Konverter.Projekt With {.WirtProjektdaten = New Galnelio.Wirtschaftlichkeit.Konverter.Projektdaten With {.InbetriebnahmeJahr = 2020, .Nutzungsdauer = 20}, .WirtEigenstromnutzung = New Galnelio.Wirtschaftlichkeit.Konverter.Eigenstromnutzung With {.DirektverbrauchJahr = 2023}})
                    Assert.Equal(2023, l_Eigenverbrauch.LeseWerte().DirektverbrauchJahr)
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

End Class
