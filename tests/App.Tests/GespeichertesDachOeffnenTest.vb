Imports System.Drawing
Imports System.Linq
Imports Xunit

''' <summary>
''' Ein Pultdach von 9 m x 6 m mit dem auf der Seite gewählten Modul, über das Kontextmenü gefüllt, gespeichert und
''' wieder geöffnet (OpenProject), während die Zeichnung gezeigt wird: sie zeigt seine Module wieder.
''' </summary>
Public Class GespeichertesDachOeffnenTest

    <Fact>
    Public Sub Geoeffnetes_Dach_zeigt_seine_Module()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "DachOeffnen_" & Guid.NewGuid().ToString("N") & ".pvs")
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                generator.setAktiv()
                generator.rbpPultdach.Checked = True
                generator.NumericUpDownDachlaenge.Value = 9
                generator.NumericUpDownDachbreite.Value = 6
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, module_.Find(Function(m) m.Pmpp_W = 400))
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                Dim anzahl As Integer = seite.Roof1.RoofElemente1.ListePVModule.Count
                Assert.True(anzahl > 0)
                ' der Standort ohne Lieferant ist nicht zu schreiben (ProjektdateiDachTest)
                ModPVscout.g_projekt.Standort = Nothing
                Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))

                hauptfenster.mIDateiProjektNeu.PerformClick()
                seite.Roof1.RoofElemente1.DeleteAllModule()
                Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False)))
                ' die gezeigte Seite zeigt das geöffnete Dach schon, bevor sie wieder betreten wird (ReloadMe)
                Assert.Equal(anzahl, seite.Roof1.RoofElemente1.ListePVModule.Count)
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                hauptfenster.ShowUserCtrl("FrmDach", False)
                seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Assert.Equal(anzahl, seite.Roof1.RoofElemente1.ListePVModule.Count)
                Assert.True(seite.Roof1.RoofElemente1.ListePVModule(0).Width > 0)
            End Using
        End Using
        IO.File.Delete(l_Datei)
    End Sub

End Class
