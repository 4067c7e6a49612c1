' Uses the same main-window harness to check that the project name, a surcharge of 10 and both
' lightning-protection options reach the project when the project-data mask is left. It then saves
' and reopens the project and shows the mask again to check that the name is displayed. Next it
' leaves the mask a second time. The final assertions prove that this second leave keeps the
' reopened values instead of overwriting them.
Imports System.Linq
Imports Galnelio.Helper.XML
Imports Xunit

Public Class ProjektdatenVerlassenTest

    ''' <summary>
    ''' Projektname, Zuschlag und Blitzschutz, auf der Projektdatenmaske eingegeben: das Verlassen der
    ''' Maske (ein anderer Navigationsschritt) gibt sie ins Projekt; gespeichert und wieder geöffnet
    ''' zeigt die Maske sie, und ein erneutes Verlassen behält sie.
    ''' </summary>
    <Fact>
    Public Sub Verlassene_Maske_gibt_Projektname_und_Blitzschutz_ins_Projekt()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "ProjektdatenVerlassen_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim l_Start As New Programmstart()
        Try
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.navUserMainFrameUserContainer.initUserControls()
                l_Hauptfenster.ShowUserCtrl("Projektdaten", False)
                Dim l_Maske As UserProjektdaten = CType(l_Hauptfenster.AktivesModul, UserProjektdaten)
                l_Maske.labProjektname.Text = "Dach Lindenweg"
                l_Maske.tbZuschlag.Value = 10
                ' These two radio buttons together must yield both the outer and the inner
                ' lightning-protection flags checked at the end.
                l_Maske.UserBlitzschutz1.rbBlitzschutz.Checked = True
                l_Maske.UserBlitzschutz1.rbTyp2.Checked = True
                l_Hauptfenster.ShowUserCtrl("Kundendaten", False)
                Assert.True(Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))

                ModPVscout.g_projekt = New Projekt()
                Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False)))
                ' The same mask instance that was typed into is read here, so the name can only
                ' appear if the mask reloads it from the opened project.
                l_Hauptfenster.ShowUserCtrl("Projektdaten", False)
                Assert.Equal("Dach Lindenweg", l_Maske.labProjektname.Text)
                ' Leaving again writes the mask back into the project, so the assertions below
                ' cover that round trip as well.
                l_Hauptfenster.ShowUserCtrl("Kundendaten", False)

                Dim l_Daten As Galnelio.Kontakt.Projektdaten = ModPVscout.g_projekt.ProjektDaten
                ' The name typed into the mask is read back as the project's title, not from
                ' `ProjektDaten`.
                Assert.Equal("Dach Lindenweg", ModPVscout.g_projekt.Projekttitel)
                Assert.Equal(10.0, l_Daten.Zuschlag)
                Assert.Equal((True, True), (l_Daten.AeussererBlitzschutz, l_Daten.InnererBlitzschutz))
            End Using
        Finally
            l_Start.Dispose()
            IO.File.Delete(l_Datei)
        End Try
    End Sub

End Class
