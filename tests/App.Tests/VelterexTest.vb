Imports Xunit
Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Berechnung

''' <summary>
''' Velterex: Oberfläche im Auswahlrahmen, ihre Seiten, Listen und Systeme.
''' </summary>
Public Class VelterexTest
    ' Die Velterex-Oberfläche, wie der Auswahlrahmen sie öffnet (FrmGestellsystem.comboGestellsystemHersteller_SelectedIndexChanged
    ' erzeugt TypeGestellsystemGUI): ihre Seiten und Steuerelemente stehen, und die Systemwahl zeigt die Seite des Systems.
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

    ' Hersteller, die der Auswahlrahmen (FrmGestellsystem) anbietet, im Rahmen gewählt wie sein
    ' Auswahl-Handler es tut (comboGestellsystemHersteller_SelectedIndexChanged): ihr Bildschirm baut
    ' ihr System, und dessen Modulfelder legen die Schienen (GestellsystemHerstellerTest.Lege).
    ' Rechnung wie GestellsystemHerstellerTest: 4 Module Kante an Kante sind 4 Felder, je 2 Schienen.

    ' Velterex: der Rahmen baut auf dem Schrägdach Metasole oder Variosole (nicht Console, das
    ' Flachdach-System); gelegt wird es nicht: GestellsystemManager.erzeugeGestellsystem hat keinen
    ' Velterex-Zweig, seine Systeme rechnet die externe Velterex-DLL (BerechnungsModus.ExterneDLLVelterex).
    <Fact>
    Public Sub Velterex_im_Rahmen_gewaehlt_baut_ein_Schraegdachsystem()
        Dim art = ElmeniaTest.Waehle(Of PVscout.BaseGestellsystem.Velterex)().GestellsystemArtAufDach
        Assert.Contains(art, {Ixdalio.Typ.GestellsystemArt.METASOLE, Ixdalio.Typ.GestellsystemArt.VARIOSOLE})
    End Sub

    ' Die Velterex-Oberfläche, wie der Auswahlrahmen sie öffnet und beschreibt (FrmGestellsystem.setUserGestellsystemTyp ruft
    ' GestellsystemAufGUISchreiben): ihre Listen sind gefüllt (Topographien des Standorts, Topologien).

    <Fact>
    Public Sub Velterex_im_Rahmen_gewaehlt_fuellt_seine_Listen()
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
                Dim gui = dialog.Controls.OfType(Of UserGestellsystemVelterex)().Single()
                Assert.NotEmpty(gui.comboTopographie.Items)
                Assert.NotEmpty(gui.ComboBoxTopologie.Items)
                Assert.Equal(0, gui.ComboBoxTopologie.SelectedIndex)
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

    ' Im laufenden Programm: Hersteller im Auswahlrahmen (FrmGestellsystem) gewählt, wie sein
    ' Auswahl-Handler es tut; die Oberfläche füllt ihre Listen (GestellsystemAufGUISchreiben), OK baut das
    ' System aus ihr (erstelleGestellsystemVonGUI(True), wie ModPVscout.g_dlgMain_GestellsystemChanged), und
    ' dessen Modulfelder legen es in die Dachzeichnung (wie UserDachZeichnung.GestellsystemeMitIModulfeldBerechnen).

    ''' <summary>Satteldach (Ziegel, 30°) oder Flachdach (Kies) mit der gegebenen Dachkonstruktion als aktuelles Dach des Projekts.</summary>
    Private Shared Function NeuesDach(ByVal p_Flachdach As Boolean, ByVal p_Konstruktion As Galnelio.Typ.Dachkonstruktion) As PVscout.Dachzeichnung.DatenDachzeichnung
        Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
        dach.Dachart = If(p_Flachdach, Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dachart.SATTELDACH)
        dach.Dacheindeckung = If(p_Flachdach, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)
        dach.DachKonstruktion = p_Konstruktion
        dach.DachNeigung_grad = If(p_Flachdach, 0, 30)
        dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
        ModPVscout.g_projekt.Daecherliste.Add(dach)
        ModPVscout.setzeSelektiertesDachID(dach.ID)
        Return dach
    End Function

    ''' <summary>Führt p_Aktion mit dem Auswahlrahmen aus, in dem der Hersteller T für das Dach gewählt ist (Projekt mit Standort, wie eine neue Planung).</summary>
    Friend Shared Sub ImRahmen(Of T As PVscout.Dachzeichnung.BaseGestellsystem)(ByVal p_Flachdach As Boolean, ByVal p_Konstruktion As Galnelio.Typ.Dachkonstruktion, ByVal p_Aktion As Action(Of FrmGestellsystem))
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_projekt.GelaendeKategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2
            ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach = NeuesDach(p_Flachdach, p_Konstruktion)
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                dialog.setAktiv()
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of T)().Single()
                p_Aktion(dialog)
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

    ''' <summary>
    ''' Velterex: die Karte Gestellart füllt ihre Listen (.7s init-Helfer): das Material der Unterkonstruktion
    ''' (Holz vorgewählt, die Haken werden danach gewählt), die Schienenlängen der vorgewählten Plus-Schiene
    ''' (4200 und 3200), die Montagerichtungen (auf dem Ziegeldach längs und quer), die Belegung je Sparren.
    ''' </summary>
    <Fact>
    Public Sub Velterex_im_Rahmen_gewaehlt_fuellt_die_Karte_Gestellart()
        ImRahmen(Of PVscout.BaseGestellsystem.Velterex)(False, Galnelio.Typ.Dachkonstruktion.SPARRENDACH,
            Sub(dialog)
                Dim gui = dialog.Controls.OfType(Of UserGestellsystemVelterex)().Single()
                Assert.Equal(5, gui.comboMaterialUK.Items.Count)
                Assert.Equal(Velterex.Typ.MaterialDachkonstruktion.HOLZ_HOLZBALKEN, gui.comboMaterialUK.SelectedItem)
                Assert.Equal(Velterex.Typ.SchienenKlemmenTyp.VS_PLUS, gui.comboTypSchieneKlemme.SelectedItem)
                Assert.Equal(2, gui.comboSchienenlaenge.Items.Count)
                Assert.Equal(2, gui.comboAusrichtungMontage.Items.Count)
                Assert.NotEmpty(gui.cbBelegung.Items)
            End Sub)
    End Sub

    ' Auf einem Betondach gibt es die Montage nur längs (initMontageRichtung).
    <Fact>
    Public Sub Velterex_auf_dem_Betondach_nur_laengs()
        ImRahmen(Of PVscout.BaseGestellsystem.Velterex)(False, Galnelio.Typ.Dachkonstruktion.BETONDACH,
            Sub(dialog)
                Dim gui = dialog.Controls.OfType(Of UserGestellsystemVelterex)().Single()
                Assert.Equal(1, gui.comboAusrichtungMontage.Items.Count)
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Kopien der Plus-Schienenklemme, des versetzten Winkels und der Gestellart Metasole tragen die Werte, die
    ''' ModKonvertorVelterex an die Velterex-Bibliothek gibt: 1, 1 und "MetasoleGroup" (vorher 0, 0 und leer).
    ''' </summary>
    <Fact>
    Public Sub Velterex_Typkopien_behalten_ihre_Werte_fuer_die_Bibliothek()
        Assert.Equal(1, Velterex.Typ.SchienenKlemmenTyp.VS_PLUS.Copy().ValueVelterexDll)
        Assert.Equal(1, Velterex.Typ.WinkelTyp.VERSETZT.Copy().ValueVelterexDll)
        Assert.Equal("MetasoleGroup", Ixdalio.Typ.GestellsystemArt.METASOLE.Copy().ProjektTyp)
    End Sub

    ''' <summary>
    ''' Legt das System p_Basis wie die Dachzeichnung auf das aktuelle Dach, 1800 x 1100 mm, mit einer Reihe
    ''' aus 4 Modulen (400 x 600 mm, Kante an Kante: 4 Felder); gibt die Schienen zurück.
    ''' </summary>
    Friend Shared Function Lege(ByVal p_Basis As PVscout.Dachzeichnung.BaseGestellsystem) As List(Of Controls.Rail)
        Using fenster As New Form()
            Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()
            daten.BaseGestellsystem = p_Basis
            daten.Gestellsystem = p_Basis.IGestellsystem
            ' ein Dach ohne Sparren (Abstand 0: das Dach legt keine), so setzen die Felder nur ihre Schienen
            daten.AbstandDachkonstruktion_cm = 0
            daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(1800, 0)),
                New RoofPoint(2, "", New PointF(1800, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
            Dim dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            dach.setDaten(daten)
            dach.importDatenAusDatenDachzeichnung(daten)
            dach.SizeInCM = New Size(180, 110)
            dach.UpdateFactor(New Size(190, 120), 10)
            dach.UpdateModul(daten.PVModul, False)
            Assert.Equal(4, CInt(dach.RoofElemente.AddModulAb(0, 110, 4, 1, True, -1, True)))
            Dim vorlage = CType(p_Basis.IGestellsystem.IModulfeld, IModulFeld)
            Dim felder = vorlage.erzeugeZusammenGefassteModulFelder(dach.RoofElemente.ListePVModule,
                p_Basis.getAbstandPVModuleVertikal_mm(True, daten.PVModul) / 1000, p_Basis.getAbstandPVModuleHorizontal_mm(True, daten.PVModul) / 1000,
                p_Basis.getAbstandPVModuleVertikal_mm(False, daten.PVModul) / 1000, p_Basis.getAbstandPVModuleHorizontal_mm(False, daten.PVModul) / 1000, dach, 0)
            Dim bedarf As New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe()
            For Each feld In felder
                feld.setzeGestellsystem()
                feld.setzeGestellsystemInRoofelemente(dach.RoofElemente, bedarf)
            Next
            Return New List(Of Controls.Rail)(dach.RoofElemente.ListeSchienen)
        End Using
    End Function

    ''' <summary>
    ''' Velterex aus einer Datei mit einem unbekannten Element mit verschachtelten Kindern (etwa aus einer neueren Version): das
    ''' Element wird ganz übergangen, die Werte danach gelesen, der Leser steht hinter dem System (vorher warf
    ''' ReadElementString am unbekannten Element, das Lesen brach still ab und a_m blieb 0).
    ''' </summary>
    <Fact>
    Public Sub Velterex_liest_nach_einem_unbekannten_Element_mit_Kindern_weiter()
        Dim l_Reader = System.Xml.XmlReader.Create(New IO.StringReader("<Gestell><Velterex><Neu><Kind><Wert>1</Wert></Kind></Neu>" &
            "<a_m>1.5</a_m><Kantenclip>true</Kantenclip></Velterex><Danach /></Gestell>"))
        l_Reader.ReadStartElement("Gestell")
        Dim l_System As New PVscout.BaseGestellsystem.Velterex()
        l_System.ReadXml(l_Reader)
        Assert.Equal(1.5, l_System.a_m)
        Assert.True(l_System.Kantenclip)
        l_Reader.MoveToContent()
        Assert.Equal("Danach", l_Reader.LocalName)
    End Sub

End Class
