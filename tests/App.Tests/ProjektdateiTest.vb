Imports System.Linq
Imports Galnelio.Helper.XML
Imports Xunit

''' <summary>
''' Die Projektdatei, wie Datei → Speichern (ModPVscout.SaveProject: Serialisierer.Speichere,
''' komprimiertes XML) sie schreibt und Datei → Öffnen (ModPVscout.OpenProject:
''' Serialisation(Of Projekt).startDeSerialize mit dem Dateinamen) sie liest, auch im
''' Hauptfenster mit dem Projektverlauf; dazu die Datenbanken, die der Start einliest.
''' </summary>
Public Class ProjektdateiTest

    Private Shared Function neueDatei() As String
        Dim l_Ordner As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "t10_" & Guid.NewGuid().ToString("N"))
        System.IO.Directory.CreateDirectory(l_Ordner)
        Return System.IO.Path.Combine(l_Ordner, "Scheune Nord.pvs")
    End Function

    ''' <summary>Wie SaveProject die Datei schreibt.</summary>
    Private Shared Sub speichere(ByVal p_Datei As String, ByVal p_Projekt As Projekt)
        Assert.True(Serialisierer.Speichere(p_Datei, p_Projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
    End Sub

    ''' <summary>Wie OpenProject die Datei liest: in das Projekt, das gerade offen ist.</summary>
    Private Shared Function oeffne(ByVal p_Datei As String) As Projekt
        Dim l_Projekt As Projekt = New Projekt
        Serialisation(Of Projekt).startDeSerialize(p_Datei, l_Projekt, enumSerialisationType.verschluesselt, False)
        Return l_Projekt
    End Function

    ''' <summary>
    ''' Ein Projekt mit Namen, einem Dach und Wirtschaftlichkeitsdaten wird gespeichert und wieder
    ''' geöffnet: Name, Dach und Wirtschaftlichkeit kommen zurück.
    ''' </summary>
    <Fact>
    Public Sub ProjektMitDachUndWirtschaftlichkeitGespeichertUndGeoeffnet()
        Dim l_Datei As String = neueDatei()
        Dim l_Projekt As New Projekt
        l_Projekt.Projektdaten.Projektname = "Scheune Nord"
        ' ein neues Projekt hat ein Dach (ID 1), in das gezeichnet wird: 12,5 m × 6,4 m
        Dim l_Dach As PVscout.Dachzeichnung.DatenDachzeichnung = CType(l_Projekt.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung)
        l_Dach.Name = "Süddach"
        l_Dach.DachAbmessung_a_mm = 12500D
        l_Dach.DachAbmessung_b_mm = 6400D
        l_Dach.UessTyp2 = True
        Dim l_Wirt As New Galnelio.Wirtschaftlichkeit.Konverter.Projekt
        l_Wirt.WirtProjektdaten = New Galnelio.Wirtschaftlichkeit.Konverter.Projektdaten With {.Anlagengroesse = 10D, .SpezJahresertrag = 950, .Nutzungsdauer = 20}
        l_Projekt.Wirtschaftlichkeit = l_Wirt

        speichere(l_Datei, l_Projekt)
        Dim l_Gelesen As Projekt = oeffne(l_Datei)

        Assert.Equal("Scheune Nord", l_Gelesen.Projektdaten.Projektname)
        Assert.Equal(1, l_Gelesen.Daecherliste.Count)
        Assert.Equal("Süddach", l_Gelesen.Daecherliste(0).Name)
        Assert.Equal(12500D, CType(l_Gelesen.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung).DachAbmessung_a_mm)
        Assert.Equal(6400D, CType(l_Gelesen.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung).DachAbmessung_b_mm)
        Assert.True(CType(l_Gelesen.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung).UessTyp2)
        Assert.Equal(10D, l_Gelesen.Wirtschaftlichkeit.WirtProjektdaten.Anlagengroesse)
        Assert.Equal(950, l_Gelesen.Wirtschaftlichkeit.WirtProjektdaten.SpezJahresertrag)
        Assert.Equal(20, l_Gelesen.Wirtschaftlichkeit.WirtProjektdaten.Nutzungsdauer)
    End Sub

    ''' <summary>
    ''' Ein Projekt mit Auslegung (ProjektausdruckTest.vollesProjekt: ein Strang zu 12 Modulen), auch in der Liste
    ''' zur Auswahl, wird gespeichert und geöffnet: die gewählte Auslegung und die Liste kommen zurück
    ''' (Projekt.3 schrieb sie in der neuen Form unter den Namen, die Projekt.2 in der alten liest).
    ''' </summary>
    <Fact>
    Public Sub ProjektMitAuslegungGespeichertUndGeoeffnet()
        Dim l_Datei As String = neueDatei()
        Dim l_Projekt As Projekt = ProjektausdruckTest.vollesProjekt(l_Datei)
        l_Projekt.KombinationListe = l_Projekt.Kombination

        speichere(l_Datei, l_Projekt)
        Dim l_Gelesen As Projekt = oeffne(l_Datei)

        Assert.Equal(12, l_Gelesen.SelectedAuslegung.IsReihenSeriell.Anzahl)
        Assert.Equal(1, l_Gelesen.SelectedAuslegung.IsReihenParallel.Anzahl)
        Assert.Equal(1, l_Gelesen.KombinationListe.Count)
    End Sub

    ''' <summary>
    ''' Eine abgeschnittene Projektdatei (komprimiertes XML, dessen Ende fehlt, wie ein
    ''' abgebrochenes Speichern sie hinterlässt) wird beim Öffnen mit der Meldung des
    ''' Serialisierers abgewiesen; das offene Projekt bleibt, wie es war.
    ''' </summary>
    <Fact>
    Public Sub AbgeschnitteneProjektdateiWirdAbgewiesen()
        Dim l_Datei As String = neueDatei()
        speichere(l_Datei, New Projekt)
        Dim l_Bytes As Byte() = System.IO.File.ReadAllBytes(l_Datei)
        System.IO.File.WriteAllBytes(l_Datei, l_Bytes.Take(l_Bytes.Length \ 2).ToArray())

        Dim l_Offen As New Projekt
        Dim l_Vorher As Projekt = l_Offen
        Dim ex As System.IO.InvalidDataException = Assert.Throws(Of System.IO.InvalidDataException)(
            Sub() Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Offen, enumSerialisationType.verschluesselt, False))
        Assert.Equal("Die Datei '" & l_Datei & "' ist defekt und kann nicht gelesen werden.", ex.Message)
        Assert.Same(l_Vorher, l_Offen)
    End Sub

    ''' <summary>
    ''' Im Hauptfenster: Datei → Neu, Projektname eintragen, speichern (SaveProject unter dem Namen,
    ''' den der Speichern-unter-Dialog gäbe), Datei → Neu, die Datei öffnen (LoadProject, wie der
    ''' Öffnen-Dialog und der Projektverlauf): Name und Dach kommen zurück, das Menü der zuletzt
    ''' geöffneten Projekte zeigt die Datei.
    ''' </summary>
    <Fact>
    Public Sub NeuSpeichernNeuOeffnenImHauptfenster()
        Dim l_Datei As String = neueDatei()
        Dim l_AltFenster As FrmMain = ModPVscout.g_dlgMain
        Dim l_AltProjekt As Projekt = ModPVscout.g_projekt
        Dim l_AltFirma As FirmenEinstellungen = ModPVscout.c_FirmenEinstellungen
        ' die Navigationstabelle, die der Start (initPanelMain) genau einmal anlegt
        Dim l_Navigation As System.Reflection.FieldInfo = GetType(ModPVscout).GetField("navigationsItemListe", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static)
        Dim l_AltNavigation As Object = l_Navigation.GetValue(Nothing)
        Dim l_AltAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim l_AltEinstellungen As Galnelio.Settings = ModPVscout.g_SettingsApplication
        Try
            ' der Projektverlauf liegt bei den Anwenderdaten: ein eigener Ordner für den Test
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", System.IO.Path.GetDirectoryName(l_Datei))
            ' die Einstellungen, die der Start vor dem Hauptfenster liest (Vorgabestandort)
            ModPVscout.g_SettingsApplication = New Galnelio.Settings()
            ' das Hauptfenster, wie der Startbildschirm es anlegt
            l_Navigation.SetValue(Nothing, Nothing)
            Assert.True(ModPVscout.HauptfensterAnlegen())

            ModPVscout.g_dlgMain.mIDateiProjektNeu.PerformClick()
            ModPVscout.g_projekt.Projektdaten.Projektname = "Scheune Nord"
            ModPVscout.g_projekt.Daecherliste(0).Name = "Süddach"
            ModPVscout.g_projekt.ProjektdateiNameMitPfad = l_Datei
            Assert.True(ModPVscout.SaveProject(Nothing))

            ModPVscout.g_dlgMain.mIDateiProjektNeu.PerformClick()
            Assert.Equal("", ModPVscout.g_projekt.Projektdaten.Projektname & "")
            ' die Frage nach Updates, die OpenProject stellt, wenn die Datei der Dachzeichnungen
            ' fehlt und ein Netzwerk da ist, wird mit Nein beantwortet (geschlossen)
            Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.LoadProject(l_Datei, False)))

            Assert.Equal("Scheune Nord", ModPVscout.g_projekt.Projektdaten.Projektname)
            Assert.Equal("Süddach", ModPVscout.g_projekt.Daecherliste(0).Name)
            Assert.Equal(l_Datei, CStr(ModPVscout.g_dlgMain.mIDateiProjektVerlauf.DropDownItems(0).Tag))
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltAnwenderdaten)
            If ModPVscout.g_dlgMain IsNot Nothing AndAlso ModPVscout.g_dlgMain IsNot l_AltFenster Then ModPVscout.g_dlgMain.Dispose()
            ModPVscout.g_dlgMain = l_AltFenster
            ModPVscout.g_projekt = l_AltProjekt
            ModPVscout.c_FirmenEinstellungen = l_AltFirma
            ModPVscout.g_SettingsApplication = l_AltEinstellungen
            l_Navigation.SetValue(Nothing, l_AltNavigation)
        End Try
    End Sub

    ''' <summary>
    ''' Die Produktdatenbanken beim Start: die DCOptimizer-Datenbank, wie erzeugeDCOptimizerDB sie
    ''' in den Datenbankordner der Anwenderdaten schreibt, liest der Startbildschirm
    ''' (DatenbankenEinlesen) ein; getDCOptimizerDatabase gibt danach ihre Artikel.
    ''' </summary>
    <Fact>
    Public Sub StartLiestDieDatenbanken()
        Dim l_AltAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", System.IO.Path.GetDirectoryName(neueDatei()))
            System.IO.Directory.CreateDirectory(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar())
            Dim l_Liste As List(Of Galnelio.Artikel.DCOptimizer) = Galnelio.Artikel.DCOptimizer.getHardcodedArtikel()
            Galnelio.Serialisation.XmlSerializer.SerializeToFile(db.getDCOptimizerDbFileName(), l_Liste, enumSerialisationType.Komprimiert, False)

            Using l_Splash As New LANDANEX.FrmSplash(Function() True, Sub() Return)
                Assert.True(l_Splash.DatenbankenEinlesen())
            End Using

            Assert.Equal(l_Liste.Select(Function(a) a.Artikelnummer), ModPVscout.getDCOptimizerDatabase().Select(Function(a) a.Artikelnummer))
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltAnwenderdaten)
            ' die Datenbanken wieder aus dem Ordner des Programms, wie jeder Getter sie läse
            ModPVscout.reloadDatenbanken()
        End Try
    End Sub

End Class
