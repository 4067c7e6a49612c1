Imports System.Linq
Imports Galnelio.Helper.XML
Imports Xunit

Public Class ProjektOeffnenMaskeTest

    ''' <summary>
    ''' Ein Projekt wird geöffnet (OpenProject), während die Kundenmaske im Hauptfenster steht: die
    ''' Maske zeigt den Kunden des geöffneten Projekts, und beim Verlassen bleibt er im Projekt.
    ''' </summary>
    <Fact>
    Public Sub Gezeigte_Maske_zeigt_das_geoeffnete_Projekt()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "ProjektOeffnen_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim l_Vorher As Projekt = ModPVscout.g_projekt
        Dim l_VorherFenster As FrmMain = ModPVscout.g_dlgMain
        Dim l_Start As New Startzustand()
        Try
            ' der Tooltip, den der Start vor dem Hauptfenster anlegt (initPanelMain)
            GetType(ModPVscout).GetMethod("prepareTooltip", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, Nothing)
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.navUserMainFrameUserContainer.initUserControls()
                l_Hauptfenster.ShowUserCtrl("Kundendaten", False)
                Dim l_Maske As UserKundendaten = CType(l_Hauptfenster.AktivesModul, UserKundendaten)
                l_Maske.labName.Text = "Berger"
                l_Maske.setDeaktiv()
                Assert.True(Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))

                ModPVscout.g_projekt = New Projekt()
                l_Hauptfenster.ShowUserCtrl("Kundendaten", False)
                l_Maske.ReloadMe()
                Assert.Equal("", l_Maske.labName.Text & "")
                ' Fragen, die OpenProject stellen kann (Updates bei fehlender Dachzeichnung), werden geschlossen.
                Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False)))

                Assert.Equal("Berger", l_Maske.labName.Text)
                l_Maske.setDeaktiv()
                Assert.Equal("Berger", ModPVscout.g_projekt.HauptKunde.Name)
            End Using
        Finally
            ModPVscout.g_dlgMain = l_VorherFenster
            ModPVscout.g_projekt = l_Vorher
            l_Start.Dispose()
            IO.File.Delete(l_Datei)
        End Try
    End Sub

End Class
