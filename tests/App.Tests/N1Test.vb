Imports Xunit

''' <summary>
''' Die Velterex-Oberfläche, wie der Auswahlrahmen sie öffnet (FrmGestellsystem.comboGestellsystemHersteller_SelectedIndexChanged
''' erzeugt TypeGestellsystemGUI): ihre Seiten und Steuerelemente stehen, und die Systemwahl zeigt die Seite des Systems.
''' </summary>
Public Class N1Test

    <Fact>
    Public Sub Velterex_im_Rahmen_gewaehlt_zeigt_seine_Seiten_und_die_Systemwahl_schaltet_sie()
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_projekt.GelaendeKategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2
            ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            dach.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                dialog.setAktiv()
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.Velterex)().Single()
                dialog.Show()
                Dim gui = dialog.Controls.OfType(Of UserGestellsystemVelterex)().Single()
                Assert.Same(gui, gui.pbMetaSole.Parent.Parent)
                Assert.Equal({"Gestellart", "Standort", "Dachflaechen", "Login"}, gui.userRegisterkarten.getTitelAllerRegisterkarte())
                gui.pbVarioSole.Checked = True
                Assert.True(gui.p_VarioSole.Visible)
                Assert.False(gui.p_MetaSole.Visible)
                gui.pbMetaSole.Checked = True
                Assert.False(gui.pbVarioSole.Checked)
                Assert.True(gui.p_MetaSole.Visible)
                Assert.True(gui.pgKombination.Visible)
                ' Die Karte zeigt die Seite ihres Namens; der Handler der Karten prüft dabei die Topologie (ohne Fehler bleibt die Seite).
                gui.userRegisterkarten.setSelectedID("Standort")
                Assert.True(gui.p_Standort.Visible)
                Assert.False(gui.p_Gsys.Visible)
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

End Class
