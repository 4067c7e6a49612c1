Imports Xunit

Public Class KundenUebernahmeTest

    ''' <summary>
    ''' Ein Kunde aus der Kundendatenbank wird übernommen (uebernehmeBenutzerKundendaten, wie der
    ''' Kundendialog es meldet), während die Kundenmaske im Hauptfenster steht: er wird der Kunde
    ''' des Projekts, und die Maske zeigt ihn.
    ''' </summary>
    <Fact>
    Public Sub Uebernommener_Kunde_steht_auf_der_gezeigten_Maske()
        Dim l_Start As New Programmstart()
        Try
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.navUserMainFrameUserContainer.initUserControls()
                l_Hauptfenster.ShowUserCtrl("Kundendaten", False)
                Dim l_Kunde As New Galnelio.Kontakt.Kundendaten With {.Name = "Berger", .VorName = "Anna"}
                GetType(ModPVscout).GetMethod("uebernehmeBenutzerKundendaten", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, New Object() {Nothing, l_Kunde})

                Assert.Same(l_Kunde, ModPVscout.g_projekt.Kundendaten)
                Assert.Equal("Berger", CType(l_Hauptfenster.AktivesModul, UserKundendaten).labName.Text)
            End Using
        Finally
            l_Start.Dispose()
        End Try
    End Sub

End Class
