Imports Xunit

Public Class WechselrichterAnpassungTest

    ''' <summary>
    ''' Planen > WR Anpassung für ein Projekt, das seinen Filter schon hat (nach einer Auslegung, wie ein gespeichertes
    ''' Projekt beim Öffnen): die Seite eines neuen Hauptfensters zeigt beim ersten setAktiv die mitgelieferten
    ''' Wechselrichter (sie nahm die Liste nur ohne Filter, und das Zählen der gewählten brach ohne Liste ab).
    ''' </summary>
    <Fact>
    Public Sub Seite_mit_gespeichertem_Filter_zeigt_die_Wechselrichter()
        AuslegungStartenTest.plane(True,
            Sub(erstesFenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                Assert.NotNull(ModPVscout.g_projekt.FilterWechselrichter)
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("AuslegungAlternativenWR", False)
                    Dim seite As GUI.Auslegung.UserFilterWechselrichter = AuslegungStartenTest.finde(Of GUI.Auslegung.UserFilterWechselrichter)(hauptfenster)
                    seite.setAktiv()
                    Assert.Equal(3, seite.lvListe.Items.Count)
                End Using
                ModPVscout.g_dlgMain = erstesFenster
            End Sub)
    End Sub

End Class
