Imports Xunit

''' <summary>
''' Planen > Strangverschaltung für ein Dach mit 20 Modulen zu 400 W, nach der Auslegung (wie X17Test):
''' die Seite holt beim Zeigen ihre Daten über das Hauptfenster (FrmMain.eventGeneratorDatenHolen,
''' ModPVscout) und verschaltet ein noch unverschaltetes Dach mit der Kombination des Projekts; ihre Zeichnung liest das Dach mit
''' seinen Strängen ein.
''' </summary>
Public Class C3Test

    <Fact>
    Public Sub Strangverschaltung_zeigt_das_Dach_mit_seinen_Straengen()
        X17Test.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                Assert.Equal(0, dach.getAnzahlModuleVerschaltet())

                hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                Dim seite As GUI.Auslegung.UserStrangverschaltung = DirectCast(hauptfenster.AktivesModul, GUI.Auslegung.UserStrangverschaltung)
                Assert.Same(dach, seite.Roof1.DatenZeichnung)
                Assert.All(dach.ListePVModule, Sub(m) Assert.True(m.StrangNummerFortlaufend > 0))
                ' die Zeichnung der Seite hat das Dach mit seinen 20 Modulen und ihren Strängen eingelesen
                Assert.Equal(20, seite.Roof1.RoofElemente1.ListePVModule.Count)
                Assert.All(seite.Roof1.RoofElemente1.ListePVModule, Sub(m) Assert.True(m.StrangNummerFortlaufend > 0))
            End Sub)
    End Sub

End Class
