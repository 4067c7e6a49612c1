Imports Xunit

''' <summary>
''' Ein Modul eines Daches, das sein Modul und schon Module trägt (so listet es die Statuszeile, deren verborgener
''' Membername wirft), wird gelöscht (DeleteAllSelectedModule, wie Entf): die Statuszeile folgt erst nach dem Schritt,
''' so erreicht er sein Ende, die Zeichnung hat ein Modul weniger.
''' </summary>
Public Class ModuleLoeschenTest

    <Fact>
    Public Sub Modul_Loeschen_AufEinemBelegtenDach()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                hauptfenster.Show()
                Dim modul As Galnelio.Artikel.PVModul = module_.Find(Function(m) m.Pmpp_W = 400)
                seite.Roof1.UpdateModul(modul, False)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                dach.AddModulAb(dach.Origin_cm.X, dach.Origin_cm.Y, 2, 1, True, -1, False)
                Assert.Equal(2, dach.ListePVModule.Count)
                DirectCast(ModPVscout.getDaecher()(0), PVscout.Dachzeichnung.DatenDachzeichnung).Modul = modul

                dach.ListePVModule(0).Selected = True
                dach.DeleteAllSelectedModule()
                Assert.Equal(1, dach.ListePVModule.Count)
                Assert.Equal(0, dach.AnzahlMakierterModule)
            End Sub, True)
    End Sub

End Class
