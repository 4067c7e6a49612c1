Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Ein gespeichertes Projekt, Datei > Neu und wieder geöffnet: die Seite der Dachzeichnung und die Dachauswahl danach.
''' </summary>
Public Class GeoeffnetesProjektTest

    ''' <summary>
    ''' Satteldach 9 x 6 m, Sparren alle 0,70 m, ein Kamin, LANDANEX Klemmen zweilagig gefüllt und "Statik berechnen",
    ''' gespeichert und geöffnet: die Seite der Dachzeichnung zeigt den Kamin und alle Schienen (vorher löste jede als
    ''' gewählt gelesene Schiene die Spannweitenprüfung aus, die ohne Oberschiene abbrach, und mit ihr das Einlesen).
    ''' </summary>
    <Fact>
    Public Sub Zweilagiges_Dach_zeigt_Kamin_und_Schienen()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Zweilagig_" & Guid.NewGuid().ToString("N") & ".pvs")
        RenvotroTest.MitTabellen("LANDANEX", Sub() LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.LANDANEX)(False,
                Sub(dialog) dialog.Controls.OfType(Of LANDANEX.GUI.UserGestellsystem)().Single().GestellsystemTypComboBox.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_ZWEILAGIG,
                Sub(hauptfenster, seite, dach)
                    seite.AddPVDisturbObject(New Galnelio.Dachzeichnung.Data.Dachobjekt(1, "Kamin", New List(Of PointF) From {
                        New PointF(0.5F, 0.5F), New PointF(0.9F, 0.5F), New PointF(0.9F, 0.9F), New PointF(0.5F, 0.9F)}, Nothing, False, 0))
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    ' die Seite verlassen: sie schreibt die Schienen ins Dach
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim l_Schienen As Integer = dach.ListeSchienen.Count
                    CalnoviaSchraegdachTest.SpeichernUndOeffnen(l_Datei)
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    Dim l_Zeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente1
                    Assert.Equal(l_Schienen, l_Zeichnung.ListeSchienen.Count)
                    Assert.Single(l_Zeichnung.ListeStoerObjekte)
                End Sub,
                Sub(generator)
                    generator.rbpSatteldach.Checked = True
                    generator.NumericUpDownDachlaenge.Value = 9
                    generator.NumericUpDownDachbreite.Value = 6
                    generator.NumericUpDownSparrenabstand.Value = 0.7D
                End Sub))
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>
    ''' Ein Projekt mit zwei Dächern, gespeichert und nach einem Start des Programms (der Zähler der Dach-IDs von vorn)
    ''' geöffnet: ein neues Dach wird beim ersten Mal angelegt (vorher nahm es die ID eines gelesenen Dachs, 14984).
    ''' </summary>
    <Fact>
    Public Sub Neues_Dach_nach_dem_Oeffnen()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Daecher_" & Guid.NewGuid().ToString("N") & ".pvs")
        Using l_Start As New Programmstart(), hauptfenster As New FrmMain()
            ModPVscout.g_dlgMain = hauptfenster
            hauptfenster.initialisieren()
            ModPVscout.resetIDGenerator()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.neuesDachErstellen("West")
            Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
            ModPVscout.resetIDGenerator()
            Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False)))
            ModPVscout.neuesDachErstellen("Ost")
            Assert.Equal(3, ModPVscout.g_projekt.Daecherliste.Count)
        End Using
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>
    ''' Ein Projekt über die Liste der zuletzt geöffneten (OpenProject, reloadMainFrame) geöffnet, während die Seite
    ''' "Spitzenleistung" zeigt: sie zeigt das Dach des geöffneten Projekts (sie behielt die Werte des vorigen, und das
    ''' Verlassen stellte die Rückfrage FrmDachzeichnungReset).
    ''' </summary>
    <Fact>
    Public Sub Spitzenleistung_zeigt_das_geoeffnete_Dach()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Spitze_" & Guid.NewGuid().ToString("N") & ".pvs")
        Using l_Start As New Programmstart(), hauptfenster As New FrmMain()
            ModPVscout.g_dlgMain = hauptfenster
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            hauptfenster.initialisieren()
            hauptfenster.ShowUserCtrl("PVGenerator", False)
            Dim seite = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
            seite.NumericUpDownDachlaenge.Value = 11
            hauptfenster.ShowUserCtrl("FrmDach", False)
            Dim l_Standort = ModPVscout.g_projekt.Standort
            ModPVscout.g_projekt.Standort = Nothing
            Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
            hauptfenster.ShowUserCtrl("PVGenerator", False)
            seite.NumericUpDownDachlaenge.Value = 9
            Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False)))
            ModPVscout.g_projekt.Standort = l_Standort
            hauptfenster.reloadMainFrame()
            Assert.Equal(11D, seite.NumericUpDownDachlaenge.Value)
        End Using
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>
    ''' Ein geändertes Projekt, dann ein Eintrag der Liste der zuletzt geöffneten gewählt (Datei, mIProjektVerlaufDateiProjektOpem_Click):
    ''' die Frage nach dem Speichern kommt, ihr Abbruch (sie wird geschlossen) öffnet nichts, das Projekt bleibt, wie es war
    ''' (vorher hing niemand die Frage an, und das gewählte Projekt trat ohne ein Wort an seine Stelle).
    ''' </summary>
    <Fact>
    Public Sub Abbruch_der_Frage_nach_dem_Speichern_oeffnet_nichts()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Verlauf_" & Guid.NewGuid().ToString("N") & ".pvs")
        Using l_Start As New Programmstart(), hauptfenster As New FrmMain()
            ModPVscout.g_dlgMain = hauptfenster
            ModPVscout.g_projekt = New Projekt()
            hauptfenster.initialisieren()
            ModPVscout.g_projekt.Projektdaten.Projektname = "Scheune Nord"
            Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
            ModPVscout.g_projekt.Projektdaten.Projektname = "Berger"
            ' der Eintrag, wie LoadProjektVerlauf ihn anlegt: sein Tag ist der Pfad
            Dim l_Eintrag As New Galnelio.Controls.Menue.ToolStripMenuItemProjektverlauf With {.Tag = l_Datei}
            Assert.True(StandortProjektdateiTest.schliesseFragen(Function()
                                                                     GetType(FrmMain).GetMethod("mIProjektVerlaufDateiProjektOpem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(hauptfenster, {l_Eintrag, EventArgs.Empty})
                                                                     Return True
                                                                 End Function))
            Assert.Equal("Berger", ModPVscout.g_projekt.Projektdaten.Projektname)
        End Using
        IO.File.Delete(l_Datei)
    End Sub

End Class
