Imports Xunit

''' <summary>
''' Die Kragarmprüfung nach "Statik berechnen" (RoofElemente.UeberschrittenenKragarmPruefen) auf dem Pultdach der Seite
''' "Spitzenleistung" (12 m, Sparren alle 80 cm ab 30 cm, 40 Module): die Haken liegen dort, wo die Felder sie gesetzt haben,
''' auf 14 Sparren; markiert werden nur die Module der rechten Spalte, deren Schienen mehr als den Kragarm über den letzten
''' Haken hinausragen (links beginnt die Schiene 28 cm vor dem ersten Haken).
''' </summary>
Public Class KragarmPruefungTest

    <Fact>
    Public Sub Nur_die_Module_hinter_dem_letzten_Haken_sind_fehlerhaft()
        DachhakenAufSparrenTest.Legen(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)("Haken",
            Sub(elemente, dach)
                Assert.Equal(14, elemente.RafterPoints.Select(Function(p) p.Left_cm).Distinct().Count())
                Dim rechteSpalte As Single = elemente.ListePVModule.Max(Function(m) m.Left_cm)
                Dim fehlerhaft = elemente.ListePVModule.Where(Function(m) m.HasError).ToList()
                Assert.Equal(4, fehlerhaft.Count)
                Assert.All(fehlerhaft, Sub(m) Assert.Equal(rechteSpalte, m.Left_cm))
            End Sub)
    End Sub

End Class
