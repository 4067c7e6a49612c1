Imports Xunit

''' <summary>
''' Die Geländekategorie der Standortseite geht ins Projekt, wie Schnee- und Windlastzone (FrmMain.GelaendeKategorieChanged,
''' an g_dlgMain_LastChanged gebunden).
''' </summary>
Public Class StandortGelaendekategorieTest

    ''' <summary>
    ''' Eine auf der Standortseite gewählte Geländekategorie ist die des Projekts, das die Statik liest (Projekt.GK);
    ''' vorher hörte niemand das Ereignis des Hauptfensters, und das Projekt behielt seine Kategorie.
    ''' </summary>
    <Fact>
    Public Sub GewaehlteKategorie_IstDieDesProjekts()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.initialisieren()
                l_Hauptfenster.ShowUserCtrl("Standort", False)
                Dim l_Seite = DirectCast(l_Hauptfenster.m_userFrame.SelectedElement, UserStandort)

                l_Seite.comboGelaendekategorie.SelectedIndex = 3

                Assert.Same(l_Seite.comboGelaendekategorie.Items(3), ModPVscout.g_projekt.GK)
            End Using
        End Using
    End Sub

End Class
