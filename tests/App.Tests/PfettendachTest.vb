Imports Xunit

''' <summary>
''' Das Pfettendach der Seite "Spitzenleistung" (die Gruppe des Dachs) und seine Pfetten.
''' </summary>
Public Class PfettendachTest

    ''' <summary>
    ''' Pultdach 12 m x 8 m, in der Gruppe des Dachs als Pfettendach mit 1,2 m Pfettenabstand gewählt: das Dach hat 120 cm, und
    ''' die Zeichnung legt 7 Pfetten (ab 30 cm über der Traufe alle 120 cm; SetDachkonstruktion behielt nur Pfetten im Band
    ''' BereichOben_mm bis BereichUnten_mm, das keiner setzte: keine).
    ''' </summary>
    <Fact>
    Public Sub Pfettenabstand_der_Seite_legt_die_Pfetten()
        SpitzenleistungTest.AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpPultdach.Checked = True
                generator.ComboDachkonstruktion.SelectedItem = Galnelio.Typ.Dachkonstruktion.PFETTENDACH
                generator.NumericUpDownAbstandPfetten.Value = 1.2D
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Assert.Equal(Galnelio.Typ.Dachkonstruktion.PFETTENDACH, ModPVscout.getAktuellesDach().Dachkonstruktion)
                Assert.Equal(120D, ModPVscout.getAktuellesDach().AbstandDachkonstruktion_cm)
                Assert.Equal(7, seite.Roof1.RoofElemente1.ListeDachkonstruktion.Count)
            End Sub)
    End Sub

End Class
