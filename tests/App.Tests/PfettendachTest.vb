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

    ''' <summary>
    ''' Das Pfettendach der Dachzeichnung (Pultdach 12 m x 8 m, Pfetten alle 1,2 m): jede der 7 Pfetten hat ihr Bild in der
    ''' Farbe der Pfetten (die Seite gab dem Dach nur die Farben der Sparren, die Pfetten blieben durchsichtig).
    ''' </summary>
    <Fact>
    Public Sub Pfetten_sind_zu_sehen()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)(False, Sub(dialog)
                                                                                   End Sub,
            Sub(hauptfenster, seite, dach)
                Dim pfetten = seite.Roof1.RoofElemente1.ListeDachkonstruktion
                Assert.Equal(7, pfetten.Count)
                Assert.All(pfetten, Sub(p)
                                        Dim bild As Drawing.Bitmap = CType(p.Image, Drawing.Bitmap)
                                        Assert.True(Enumerable.Range(0, bild.Width).Any(Function(x) bild.GetPixel(x, bild.Height \ 2).A > 0))
                                    End Sub)
            End Sub, AddressOf Pfettendach)
    End Sub

    ''' <summary>
    ''' Auf demselben Pfettendach gefuellt und "Statik berechnen" (wie DachhakenAufSparrenTest), gespeichert und geoeffnet: jeder
    ''' Haken der Dachdaten liegt auf einer Pfette (die Daten legten die Pfetten 10 cm ueber die gezeichneten, die Haken
    ''' hingen unter ihnen).
    ''' </summary>
    <Fact>
    Public Sub Haken_liegen_auf_ihren_Pfetten()
        Dim datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Pfetten_" & Guid.NewGuid().ToString("N") & ".pvs")
        RenvotroTest.MitTabellen("Haken", Sub()
                                          End Sub,
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)(False, Sub(dialog)
                                                                                         End Sub,
                Sub(hauptfenster, seite, dach)
                    GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                    StatikBerechnenTest.StatikBerechnen(hauptfenster)
                    seite.Roof1.RoofElemente1.toDatenDachzeichnung(dach, False, False)
                    CalnoviaSchraegdachTest.SpeichernUndOeffnen(datei)
                    Dim geoeffnet = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
                    Dim pfetten = geoeffnet.getPfettenEckpunkteVonLinksUnten_m(-1).Select(Function(p) p.GetBounds()).ToList()
                    Assert.Equal(7, pfetten.Count)
                    Assert.Equal(120, geoeffnet.ListeDachhaken.Count)
                    Assert.All(geoeffnet.ListeDachhaken, Sub(h)
                                                             Dim y As Single = h.ListeEckpunkteVonLinksUnten_m.Average(Function(q) q.Y)
                                                             Assert.Contains(pfetten, Function(b) b.Top < y AndAlso y < b.Bottom)
                                                         End Sub)
                End Sub, AddressOf Pfettendach))
        IO.File.Delete(datei)
    End Sub

    Friend Shared Sub Pfettendach(ByVal p_Generator As UserGeneratorDaten)
        p_Generator.ComboDachkonstruktion.SelectedItem = Galnelio.Typ.Dachkonstruktion.PFETTENDACH
        p_Generator.NumericUpDownAbstandPfetten.Value = 1.2D
    End Sub

End Class
