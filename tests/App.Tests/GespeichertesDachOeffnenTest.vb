' Three round-trip tests of a saved roof. Each builds a roof, records what it holds, clears the
' project's Standort before Speichere writes the compressed file, resets with Datei > Neu, and
' reads the file back through OpenProject wrapped in StandortProjektdateiTest.schliesseFragen. The
' first test drives FrmMain directly. The other two run inside table helpers and
' ObrotorTest.AufDemDach, whose first callback sets up the system dialog and whose second receives
' the main window, the drawing page and the roof. State is shared through ModPVscout globals, so
' every value compared afterwards is captured before the reset. Each test deletes its uniquely
' named temp file at the end.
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
                ' Stored before the reset because the page itself is emptied below and no longer
                ' holds the count.
                Dim anzahl As Integer = seite.Roof1.RoofElemente1.ListePVModule.Count
                Assert.True(anzahl > 0)
                ' der Standort ohne Lieferant ist nicht zu schreiben (ProjektdateiDachTest)
                ModPVscout.g_projekt.Standort = Nothing
                Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))

                ' Datei > Neu is followed by deleting the page's modules by hand. A count equal to
                ' anzahl after opening can then only come from the file.
                hauptfenster.mIDateiProjektNeu.PerformClick()
                seite.Roof1.RoofElemente1.DeleteAllModule()
                Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False)))
                ' die gezeigte Seite zeigt das geöffnete Dach schon, bevor sie wieder betreten wird (ReloadMe)
                Assert.Equal(anzahl, seite.Roof1.RoofElemente1.ListePVModule.Count)
                ' Leaving and re-entering the drawing page checks that the modules also survive
                ' the page being reloaded.
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                hauptfenster.ShowUserCtrl("FrmDach", False)
                ' Read again from AktivesModul so the asserts check the page the window shows now,
                ' not the earlier reference.
                seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Assert.Equal(anzahl, seite.Roof1.RoofElemente1.ListePVModule.Count)
                ' A positive width shows that the first module was read back with a real size, not
                ' just a position.
                Assert.True(seite.Roof1.RoofElemente1.ListePVModule(0).Width > 0)
            End Using
        End Using
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>
    ''' Calnovia einlagig gelegt, gerechnet, gespeichert, nach Datei > Neu wieder geöffnet und die Zeichnung verlassen: jeder
    ''' Haken des Dachs steht an seinem X und Y, wie gelegt (die Datei hielt für jeden Haken Sparren und Balken 0, das Öffnen
    ''' setzte jeden auf Balken 0 an X = 0; jedes Lesen setzte jeden Haken um seine Größe tiefer), und jede Schiene behält
    ''' Lage und Größe.
    ''' </summary>
    <Fact>
    Public Sub Geoeffnetes_Dach_behaelt_die_Lage_seiner_Haken()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "DachHaken_" & Guid.NewGuid().ToString("N") & ".pvs")
        CalnoviaSchraegdachTest.MitCalnoviaTabellen(Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Calnovia)(False,
            Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single().comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_EINLAGIG,
            Sub(hauptfenster, seite, dach)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                ' Statics are computed so the roof holds hooks and rails to compare.
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                ' The page is left before reading, and the same order is repeated after opening,
                ' so both snapshots are taken in the same state.
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim l_Vorher As PointF() = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung).getDachhakenpositionen()
                ' More than one distinct X rules out a layout with every hook at a single X. Hooks
                ' reopened all at one X would then fail the comparison below.
                Assert.True(l_Vorher.Select(Function(p) p.X).Distinct().Count() > 1)
                ' All rail corners are flattened into one array, in ListeSchienen order and then
                ' each rail's corner order. The index-by-index comparison therefore needs the same
                ' order after opening.
                Dim l_SchienenVorher As PointF() = ModPVscout.getAktuellesDach().ListeSchienen.SelectMany(Function(s) s.ListeEckpunkteVonLinksUnten_m).ToArray()
                Assert.NotEmpty(l_SchienenVorher)
                ' der Standort ohne Lieferant ist nicht zu schreiben (ProjektdateiDachTest)
                ModPVscout.g_projekt.Standort = Nothing
                Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                hauptfenster.mIDateiProjektNeu.PerformClick()
                Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False)))
                ' Entering the drawing page and leaving it again reproduces the step that came
                ' before the first snapshot.
                hauptfenster.ShowUserCtrl("FrmDach", False)
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim l_Nachher As PointF() = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung).getDachhakenpositionen()
                Dim l_SchienenNachher As PointF() = ModPVscout.getAktuellesDach().ListeSchienen.SelectMany(Function(s) s.ListeEckpunkteVonLinksUnten_m).ToArray()
                Assert.Equal(l_Vorher.Length, l_Nachher.Length)
                For i = 0 To l_Vorher.Length - 1
                    ' The precision argument rounds both values to 2 decimal places before
                    ' comparing. For example, 1.234 and 1.226 both become 1.23 and pass, while
                    ' 1.234 and 1.244 fail.
                    Assert.Equal(l_Vorher(i).X, l_Nachher(i).X, 2)
                    Assert.Equal(l_Vorher(i).Y, l_Nachher(i).Y, 2)
                Next
                Assert.Equal(l_SchienenVorher.Length, l_SchienenNachher.Length)
                For i = 0 To l_SchienenVorher.Length - 1
                    Assert.Equal(l_SchienenVorher(i).X, l_SchienenNachher(i).X, 2)
                    Assert.Equal(l_SchienenVorher(i).Y, l_SchienenNachher(i).Y, 2)
                Next
            End Sub))
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>
    ''' MiveTro Zweilagig auf dem Pultdach der Seite, im Schritt "Dachhaken" mit dem zweiten Haken und "jede 2. DK" gewählt,
    ''' LANNELIA auf einem zweiten Dach (MehrereDaecherTest.ZweitesDach), gespeichert, nach Datei > Neu wieder geöffnet: das
    ''' System jedes Dachs hält Modul und Haken, MiveTro auch Belegung und Neigung (die Leser beider hielten am ersten Wert
    ''' an, und die Systeme kamen ohne Modul und Haken).
    ''' </summary>
    <Fact>
    Public Sub Geoeffnete_MiveTro_und_LANNELIA_Daecher_behalten_Modul_und_Haken()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "DachMiveTro_" & Guid.NewGuid().ToString("N") & ".pvs")
        RenvotroTest.MitTabellen("MiveTro", Sub()
                                                  ModDatenbankMiveTro.getDatabaseHakenMiveTro().Clear()
                                                  LanneliaTest.LeereLANNELIA()
                                              End Sub, Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.MiveTro)(False,
            Sub(dialog)
                Dim b = dialog.Controls.OfType(Of UserGestellsystemMiveTro)().Single()
                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.MiveTro_ZWEILAGIG
                ' Index 1 picks the second hook of the list. After opening it is checked by
                ' Artikelnummer, not by position.
                b.comboDachhaken.SelectedIndex = 1
                ' GetComboGestellbelegung is shared and takes the page. JEDE_ZWEITE_DK is checked
                ' later as jedeXteDk = 2.
                CType(UserGestellsystemMiveTro.GetComboGestellbelegung(b), Windows.Forms.ComboBox).SelectedItem = Galnelio.Typ.GestellBelegung.JEDE_ZWEITE_DK
            End Sub,
            Sub(hauptfenster, seite, dach)
                ' This system object of the first roof supplies the expected module, hook and
                ' inclination for the asserts after opening.
                Dim l_Vorher = CType(dach.BaseGestellsystem, PVscout.BaseGestellsystem.MiveTro).IGestellSys
                ' LANNELIA tables are copied from 008_Galnelio/data/Datenbank, five directories
                ' above the test base directory, into the program's database folder so that
                ' LANNELIA can be chosen for the second roof.
                For Each l_Tabelle In IO.Directory.GetFiles(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank"), "Datenbank_LANNELIA_*.dat")
                    IO.File.Copy(l_Tabelle, ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar() & IO.Path.GetFileName(l_Tabelle))
                Next
                ' The second roof is named West, and it is found again by that name after opening.
                Dim l_Zweites = MehrereDaecherTest.ZweitesDach(hauptfenster, "West")
                ' Hands the first roof's module to the selection before the dialog is opened for
                ' the second roof.
                ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, dach.PVModul)
                ' The dialog is created with the main window as its argument. Handlers are
                ' attached before setAktiv and removed before disposal, and the private OK handler
                ' is invoked by reflection.
                Using l_Dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                    ModPVscout.addHandlerToWindowsForm(l_Dialog)
                    l_Dialog.setAktiv()
                    l_Dialog.comboGestellsystemHersteller.SelectedItem = l_Dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.LANNELIA)().Single()
                    GetType(FrmGestellsystem).GetMethod("buFrmBaseOk_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(l_Dialog, New Object() {Nothing, EventArgs.Empty})
                    ModPVscout.removeHandlerToWindowsForm(l_Dialog)
                End Using
                ' Captured before saving as the reference for the LANNELIA asserts.
                Dim l_LANNELIA = CType(l_Zweites.BaseGestellsystem, PVscout.BaseGestellsystem.LANNELIA).IGestellSys
                ' der Standort ohne Lieferant ist nicht zu schreiben (ProjektdateiDachTest)
                ModPVscout.g_projekt.Standort = Nothing
                Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                hauptfenster.mIDateiProjektNeu.PerformClick()
                Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False)))
                ' The MiveTro roof is looked up by the ID it had before saving, so the ID must
                ' survive the round trip. Assert.IsType returns the object typed for the asserts
                ' that follow.
                Dim l_Gestell = Assert.IsType(Of PVscout.BaseGestellsystem.MiveTro)(CType(ModPVscout.g_projekt.Daecherliste.getDachzeichnung(dach.ID), PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem)
                Assert.True(l_Gestell.istZweilagig())
                ' The ?. operator turns a missing module or hook into Nothing, so the assert fails
                ' on a mismatch instead of throwing NullReferenceException.
                Assert.Equal(l_Vorher.Modul.Artikelnummer, l_Gestell.IGestellSys.Modul?.Artikelnummer)
                Assert.Equal(l_Vorher.Befestigungsmittel.Artikelnummer, l_Gestell.Dachhaken?.Artikelnummer)
                Assert.Equal(2, l_Gestell.IGestellSys.jedeXteDk)
                Assert.Equal(l_Vorher.Dachneigung_Grad, l_Gestell.IGestellSys.Dachneigung_Grad)
                ' The second roof is found by its name, West, and cast to LANNELIA to compare its
                ' module and fastener with the captured ones.
                Dim l_Zurueck = CType(CType(ModPVscout.g_projekt.Daecherliste.getDachzeichnung("West"), PVscout.Dachzeichnung.DatenDachzeichnung).BaseGestellsystem, PVscout.BaseGestellsystem.LANNELIA).IGestellSys
                Assert.Equal(l_LANNELIA.Modul.Artikelnummer, l_Zurueck.Modul?.Artikelnummer)
                Assert.Equal(l_LANNELIA.Befestigungsmittel.Artikelnummer, l_Zurueck.Befestigungsmittel?.Artikelnummer)
            End Sub))
        IO.File.Delete(l_Datei)
    End Sub

End Class
