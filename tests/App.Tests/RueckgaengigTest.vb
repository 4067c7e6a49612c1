Imports Xunit

''' <summary>
''' Rückgängig der Dachzeichnung (einSchrittZurueck, wie Zurück der Leiste) nach Schritten der Leiste auf dem Pultdach der
''' Seite "Spitzenleistung": der Schritt liest den Stand vor dem Schritt wieder ein. Vorher legte die Seite nach jeder
''' geänderten Modulzahl einen Schritt mit dem neuen Stand an, den Rückgängig dann einlas, und nahm den ältesten Schritt
''' aus der Liste (alle tragen die ID des Dachs); Zurück der Leiste folgte dem Verlauf nicht (setzeSichtbarkeitHistory).
''' </summary>
Public Class RueckgaengigTest

    <Fact>
    Public Sub Rueckgaengig_nach_Ausschneiden_und_Fuellen()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        SpitzenleistungTest.AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung

                menue.menuItemModulAddQuer.PerformClick()
                Dim belegt As Integer = elemente.ListePVModule.Count
                Assert.True(belegt > 0)
                Assert.True(menue.menuItemHistoryBack.Enabled)
                seite.selectiereAllePVModule()
                menue.menuItemCut.PerformClick()
                Assert.Empty(elemente.ListePVModule)

                seite.einSchrittZurueck(Nothing, EventArgs.Empty)
                Assert.Equal(belegt, elemente.ListePVModule.Count)
                seite.einSchrittZurueck(Nothing, EventArgs.Empty)
                Assert.Empty(elemente.ListePVModule)
                Assert.Equal(4, elemente.parentRoof.DachDaten.ListeDachEckpunkte.Count)
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Datei > Neu, während die Zeichnung gezeigt wird: das neue Dach beginnt mit leerem Verlauf (vorher leerte ihn nur
    ''' setDeaktiv, und Zurück las das Dach des alten Projekts in das neue), Zurück der Leiste ist aus.
    ''' </summary>
    <Fact>
    Public Sub Neu_beginnt_mit_leerem_Verlauf()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        SpitzenleistungTest.AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung
                menue.menuItemModulAddQuer.PerformClick()
                Assert.NotEmpty(seite.Roof1.RoofElemente1.ListePVModule)
                Assert.True(menue.menuItemHistoryBack.Enabled)

                hauptfenster.mIDateiProjektNeu.PerformClick()
                Assert.Empty(seite.Roof1.RoofElemente1.ListePVModule)
                Assert.False(menue.menuItemHistoryBack.Enabled)
                seite.einSchrittZurueck(Nothing, EventArgs.Empty)
                Assert.Empty(seite.Roof1.RoofElemente1.ListePVModule)
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Nach Zurück und Vor halten die Daten des Dachs (DachDaten, aus denen Statik und Stückliste lesen) den
    ''' eingelesenen Schritt; vorher blieben sie beim Stand vor dem Schritt.
    ''' </summary>
    <Fact>
    Public Sub Dachdaten_folgen_Zurueck_und_Vor()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        SpitzenleistungTest.AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung
                menue.menuItemModulAddQuer.PerformClick()
                Dim belegt As Integer = seite.Roof1.RoofElemente1.ListePVModule.Count
                seite.selectiereAllePVModule()
                menue.menuItemCut.PerformClick()
                Assert.Empty(seite.Roof1.DachDaten.ListePVModule)

                seite.einSchrittZurueck(Nothing, EventArgs.Empty)
                Assert.Equal(belegt, seite.Roof1.DachDaten.ListePVModule.Count)
                seite.einSchrittVor(Nothing, EventArgs.Empty)
                Assert.Empty(seite.Roof1.DachDaten.ListePVModule)
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Module löschen über die Leiste (der Eintrag, den init_menuLeiste an menuItemModulDeselect_Click hängt; vorher
    ''' an nichts): das gewählte Modul ist weg, Zurück bringt es wieder.
    ''' </summary>
    <Fact>
    Public Sub Modul_Loeschen_ueber_die_Leiste_und_Zurueck()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        SpitzenleistungTest.AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung
                menue.menuItemModulAddQuer.PerformClick()
                Dim belegt As Integer = elemente.ListePVModule.Count
                elemente.ListePVModule(0).Selected = True

                menue.MenueItemModulbelegungStatusMenueLoeschen.PerformClick()
                Assert.Equal(belegt - 1, elemente.ListePVModule.Count)
                seite.einSchrittZurueck(Nothing, EventArgs.Empty)
                Assert.Equal(belegt, elemente.ListePVModule.Count)
            End Sub, True)
    End Sub

End Class
