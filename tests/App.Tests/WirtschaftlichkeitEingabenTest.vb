Imports Xunit

''' <summary>
''' Die Eingabeseite der Wirtschaftlichkeit gibt ihre Werte weiter, wenn sie verlassen wird, wie die
''' anderen Seiten: Investition, Anlagengröße, spezifischer Ertrag und Vergütung eines neuen Projekts
''' stehen danach in der Analyse, die 007 rechnet.
''' </summary>
Public Class WirtschaftlichkeitEingabenTest

    <Fact>
    Public Sub EingabenReichenBeimVerlassenInDieAnalyse()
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
                    ' Inbetriebnahme im Januar: das erste Jahr ist ein volles Jahr
                    l_Seite.cboMonat.SelectedIndex = 0

                    hauptfenster.ShowUserCtrl("WirtschaftlichkeitUebersicht", False)
                    Dim l_Daten = DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsAnalyse).pnlTabelle.Project
                    Assert.Equal(12000D, l_Daten.InvestmentCostsNet())
                    ' Jahr 1: 8 kWp * 1000 kWh/kWp = 8000 kWh zu 0,08 EUR/kWh = 640 EUR
                    Assert.Equal(8000D, Decimal.Round(l_Daten.Production(1), 2))
                    Assert.Equal(640D, Decimal.Round(l_Daten.Income(1), 2))
                End Using
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

End Class
