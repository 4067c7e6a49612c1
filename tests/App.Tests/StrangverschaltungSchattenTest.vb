Imports Xunit

''' <summary>
''' Die Schatten des Dachs auf der Seite Planen > Strangverschaltung.
''' </summary>
Public Class StrangverschaltungSchattenTest

    ''' <summary>
    ''' Der Jahresschatten des Kamins, das Dach wie die Dachzeichnung es beim Verlassen hält und als gewähltes Dach des
    ''' Projekts: die Seite Strangverschaltung liest es in ihre Zeichnung, und liest es nach dem Verschalten noch einmal
    ''' (schreibeWerteAufGui, StarteAutomatik: AktualisiereDach); das Dach behält seine Schatten, die Zeichnung zeigt sie
    ''' (vorher leerte das zweite Einlesen die Schattenliste des Dachs, und die Projektdatei hielt keine mehr).
    ''' </summary>
    <Fact>
    Public Sub Dach_behaelt_seine_Schatten_nach_dem_zweiten_Einlesen()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, dachseite)
                GetType(FrmMain).GetMethod("calcVerschattungJahresschatten", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(hauptfenster, New Object() {Nothing, EventArgs.Empty})
                Dim dach = DirectCast(dachseite.Roof1.getDatenDachzeichnung(dachseite.Roof1.DatenZeichnung, False, True), PVscout.Dachzeichnung.DatenDachzeichnung)
                ModPVscout.g_projekt.Daecherliste.Add(dach)
                ModPVscout.setzeSelektiertesDachID(dach.ID)
                Dim anzahl As Integer = dach.ListeSchatten.Count
                Assert.True(anzahl > 0)

                hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                Dim seite As GUI.Auslegung.UserStrangverschaltung = DirectCast(hauptfenster.AktivesModul, GUI.Auslegung.UserStrangverschaltung)
                seite.schreibeWerteAufGui(seite, ModPVscout.g_projekt)

                Assert.Same(dach, ModPVscout.getAktuelleDachzeichnung())
                Assert.Equal(anzahl, dach.ListeSchatten.Count)
                Assert.Equal(anzahl, seite.Roof1.RoofElemente1.getSchatten().Count)
            End Sub)
    End Sub

End Class
