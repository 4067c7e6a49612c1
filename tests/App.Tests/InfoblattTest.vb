' Points the configuration folder at a new temporary directory, opens the main window on a new
' project with German user data, and reads the feed-in tariff label on the economics result page.
' It then enters 0.08 on the financing input page, shows the result page again and checks that the
' same label object now shows that rate.
Imports Xunit

''' <summary>
''' Das Infoblatt der Wirtschaftlichkeit: es zeigt ein neues Projekt, dessen Wirtschaftlichkeit noch
''' keine Teile hat, und danach die Einspeisevergütung, die die Eingabeseite schreibt.
''' </summary>
Public Class InfoblattTest

    <Fact>
    Public Sub ZeigtDieVerguetungDerEingabeseite()
        Dim l_AltCfg As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        ' Each run gets its own folder under the temp path, named by a fresh GUID.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "ib_" & Guid.NewGuid().ToString("N")))
        Try
            Using l_Start As New Programmstart()
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Anwenderdaten = New Galnelio.Kontakt.Anwenderdaten With {.Land = "DE"}
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("WirtschaftlichkeitErgebnis", False)
                    Dim l_Infoblatt = DirectCast(hauptfenster.m_userFrame.SelectedElement, UserWirtschaftlichkeitAusgabe)
                    Dim l_Verguetung = l_Infoblatt.UserWirtschaftlichkeitAusgabePVAnalangenEckdaten1.labEinspeisungLautEEG_Euro_kWh
                    ' Before the input page has written anything, the new project shows a tariff
                    ' of 0.
                    Assert.Equal(CStr(0D), l_Verguetung.TextValue)

                    hauptfenster.ShowUserCtrl("Wirtschaftlichkeit", False)
                    DirectCast(hauptfenster.m_userFrame.SelectedElement, GUI.Service.UserWirtschaftlichkeitsFinanzierung).txtVerguetungssatz.Text = CStr(0.08D)
                    hauptfenster.ShowUserCtrl("WirtschaftlichkeitErgebnis", False)
                    Assert.Equal(CStr(0.08D), l_Verguetung.TextValue)
                End Using
            End Using
        Finally
            ' Restoring in Finally puts the old value back even when an assertion fails.
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltCfg)
        End Try
    End Sub

End Class
