' Two FrmMain instances run one after the other under a single Programmstart, and they share only
' the saved file. The first builds, fills and writes the roof. The second starts from a fresh
' Projekt and reads the file back through OpenProject. ModPVscout.g_projekt and g_dlgMain are
' global, so each window is assigned to g_dlgMain before initialisieren. The module positions are
' copied into a plain list so that they outlive the first window.
Imports System.Linq
Imports Xunit

''' <summary>
''' Ein Pultdach von 12 m x 8 m mit 370-W-Modulen, über das Kontextmenü gefüllt und gespeichert, in einem neuen
''' Hauptfenster (ohne gewähltes Modul) geöffnet (OpenProject): die Zeichnung zeigt seine Module in ihrer Größe und an
''' ihren Stellen. Vorher las die Seite die Module mit der Modulgröße 0 ein (nichts gemalt, eine Füllung legte nichts).
''' </summary>
Public Class GespeichertesDachLagenTest

    <Fact>
    Public Sub Geoeffnetes_Dach_zeigt_seine_Module_in_ihrer_Groesse()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "DachLagen_" & Guid.NewGuid().ToString("N") & ".pvs")
        Dim vorher As List(Of Drawing.Point)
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
                generator.NumericUpDownDachlaenge.Value = 12
                generator.NumericUpDownDachbreite.Value = 8
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                ' Passes Nothing as the sender and the 370-W entry of the supplied modules as the
                ' chosen module, so the fill below lays that module.
                ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, module_.Find(Function(m) m.Pmpp_W = 370))
                ' The fill handler is private, so it is invoked by reflection with a null sender
                ' and empty event args, as the context menu would call it.
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                vorher = seite.Roof1.RoofElemente1.ListePVModule.Select(Function(m) m.PositionInMM).ToList()
                ' 44 is the count that this roof and module give. After reopening, the test
                ' compares the whole ordered list of positions, not just the count.
                Assert.Equal(44, vorher.Count)
                ' der Standort ohne Lieferant ist nicht zu schreiben (ProjektdateiDachTest)
                ModPVscout.g_projekt.Standort = Nothing
                Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
            End Using
            Using hauptfenster As New FrmMain()
                ' A fresh project before initialisieren ensures that nothing from the first
                ' window's roof remains except what the file brings back.
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Show()
                Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False)))
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                ' Assert.Equal on two lists compares element by element in order, so the opened
                ' roof must yield the same positions in the same sequence.
                Assert.Equal(vorher, seite.Roof1.RoofElemente1.ListePVModule.Select(Function(m) m.PositionInMM).ToList())
                Assert.True(seite.Roof1.RoofElemente1.ListePVModule(0).Width > 0)
            End Using
        End Using
        IO.File.Delete(l_Datei)
    End Sub

End Class
