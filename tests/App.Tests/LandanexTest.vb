Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

''' <summary>
''' LANDANEX: Vorgabesystem, Trapezblech, Schienen, Stückliste.
''' </summary>
Public Class LandanexTest
    ' Die Hersteller im Auswahlrahmen (FrmGestellsystem) wie im laufenden Programm.
    Friend Shared Sub LeereElmenia()
        ModDatenbankElmenia.getDatabase_elmeniaSchienentyp().Clear()
        ModDatenbankElmenia.getDatabaseHakenelmenia().Clear()
    End Sub

    ''' <summary>
    ''' Die Haken je m² der Statik (getHakenProQmTheoretisch) eines LANDANEX-Modulfelds auf einem Trapezblechdach aus 2
    ''' Modulen 1,0 x 1,7 m hochkant: einlagig ein Befestiger je 0,7 m Modulbreite (1,0 / 0,7 / 1,7 m² = 0,840), zweilagig
    ''' nur je volle 0,7 m (Floor(1,43) = 1, 1 / 1,7 m² = 0,588).
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Trapezblech_Haken_je_m2_einlagig_und_zweilagig()
        Assert.Equal(0.8403, HakenProQm(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem), 4)
        Assert.Equal(0.5882, HakenProQm(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem), 4)
    End Sub

    Private Shared Function HakenProQm(ByVal p_Art As Galnelio.Typ.Gestellsystem) As Double
        Using fenster As New Form()
            Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
            daten.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
            daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            daten.DachNeigung_grad = 30
            daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 1700D, .Breite_mm = 1000D, .Dicke_mm = 35D}
            Dim basis As New PVscout.BaseGestellsystem.LANDANEX()
            basis.erzeugeIGestellsystem(p_Art, daten.PVModul, 0.5D, 0.85D, 30D, daten.DachKonstruktion, New LANDANEX.Artikel.Haken(), Nothing, False, Nothing, Nothing, 0, 0, Nothing, False, False, daten.Dacheindeckung)
            daten.BaseGestellsystem = basis
            daten.Gestellsystem = basis.IGestellsystem
            daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(2400, 0)),
                New RoofPoint(2, "", New PointF(2400, 2000)), New RoofPoint(3, "", New PointF(0, 2000))}
            Dim dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            dach.setDaten(daten)
            dach.importDatenAusDatenDachzeichnung(daten)
            dach.SizeInCM = New Size(240, 200)
            dach.UpdateFactor(New Size(250, 210), 10)
            dach.UpdateModul(daten.PVModul, False)
            Assert.Equal(2, CInt(dach.RoofElemente.AddModulAb(0, 200, 2, 1, True, -1, True)))
            Dim vorlage = CType(basis.IGestellsystem.IModulfeld, Galnelio.Interface.Berechnung.IModulFeld)
            Dim feld = vorlage.erzeugeZusammenGefassteModulFelder(dach.RoofElemente.ListePVModule, 0, 0, 0, 0, dach, 0)(0)
            Return CDbl(feld.GetType().GetMethod("getHakenProQmTheoretisch", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(feld, Nothing))
        End Using
    End Function

    ''' <summary>
    ''' Das Vorgabesystem eines neuen Dachs (GestellsystemManager.getDefaultGestellsystem: LANDANEX, gebaut mit dem
    ''' Dach, bevor ein Modul gewählt ist) bekommt das unter Benutzermodule gewählte Modul (g_dlgMain_UserAuswahlModultyp_
    ''' holeWerteVonGui); "Statik berechnen" legt dann die Schienen (vorher NullReference in BerechnungMoeglich, das
    ''' Programm endete).
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Vorgabesystem_bekommt_das_gewaehlte_Modul_und_legt_Schienen()
        ' mit den Tabellen des Herstellers: das Dach legt seine Sparren, und der Haken rechnet mit seiner Statiktabelle
        RenvotroTest.MitTabellen("LANDANEX", Sub() Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear(), Sub()
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFenster = ModPVscout.g_dlgMain
        Try
            ModPVscout.g_projekt = New Projekt()
            Using l_Start As New Programmstart(), hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.Dachart = Galnelio.Typ.Dachart.SATTELDACH
                daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
                daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                daten.DachNeigung_grad = 30
                daten.BaseGestellsystem = PVscout.Gestellsystem.GestellsystemManager.getDefaultGestellsystem(daten)
                daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                    New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(1800, 0)),
                    New RoofPoint(2, "", New PointF(1800, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)
                Dim modul As New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Hersteller = "Allgemein", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
                ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, modul)
                Assert.Equal("M-1", DirectCast(daten.Gestellsystem, LANDANEX.Gestellsystem.Basis).Modul.Artikelnummer)
                seite.Roof1.UpdateModul(modul, False)
                seite.Roof1.RoofElemente.AddModulAb(0, 110, 4, 1, True, -1, True)

                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Assert.Equal(8, seite.Roof1.RoofElemente.ListeSchienen.Count)
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.g_dlgMain = vorherFenster
        End Try
        End Sub)
    End Sub

    ' Die Stücklisten von LANDANEX, Zenlalio und elmenia mit verschalteten Modulen.

    ''' <summary>
    ''' LANDANEX, das einlagige Einlegesystem, das sein Bildschirm auf Dachpfannen vorwählt: die Stückliste hat die Klemmen und
    ''' die Klemmenschraube, die sie unter ihren Artikelnummern sucht (mitgeliefert, Datenbank_LANDANEX_Klemme/_Schraube.dat):
    ''' 4 Felder aus je einem Modul, je 4 Endklemmen = 16, keine Mittelklemme, je Klemme eine Schraube = 16.
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Stueckliste_mit_Klemmen()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.LANDANEX, LANDANEX.GUI.UserGestellsystem)("LANDANEX",
            Sub(b)
                Dim l_Liste = HerstellerStueckliste.StuecklisteAufDach(CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True))
                Dim l_Zeilen = l_Liste.Items.ToDictionary(Function(i) i.Artikel.Artikelnummer, Function(i) i.Anzahl)
                Assert.Equal(16D, l_Zeilen("CLICKFIX Endklemme mit Normalprofil"))
                Assert.Equal(0D, l_Zeilen("CLICKFIX Mittelklemme mit Normalprofil"))
                Assert.Equal(16D, l_Zeilen("CS-ECKKOP*M 8*20*8.8"))
            End Sub,
            Sub()
                Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear()
                Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen().Clear()
                Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben().Clear()
            End Sub)
    End Sub

    ' Hersteller LANDANEX im Auswahlrahmen gewählt (wie ElmeniaTest für elmenia und
    ' Zenlalio): sein Bildschirm baut das Einlegesystem einlagig (GestellsystemHerstellerTest legt nur
    ' das Klemmsystem des Vorgabe-Wegs), dessen Modulfelder legen die Schienen.
    ' Rechnung wie GestellsystemHerstellerTest: 4 Module Kante an Kante sind 4 Felder, je 2 Schienen.

    <Fact>
    Public Sub LANDANEX_im_Rahmen_gewaehlt_legt_Schienen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Dim basis = ElmeniaTest.Waehle(Of PVscout.BaseGestellsystem.LANDANEX)()
        Assert.IsType(Of LANDANEX.Gestellsystem.EinlegesystemEinlagig)(basis.IGestellsystem)
        Assert.Equal(8, GestellsystemHerstellerTest.Lege(basis, bedarf, False, True).Count)
    End Sub

    ''' <summary>
    ''' LANDANEX Flex Ost-West, das Vorgabesystem des Flachdachs (12 m x 8 m): das Füllen prüft jede Einheit gegen die
    ''' Dachregion in mm (RoofElemente.IsRegionInRegion, das libgdiplus verkleinert rechnen lässt) und gegen die freie Fläche
    ''' (deren Kopie alle ihre Rechtecke behält) und legt 20 Einheiten zu 2 Modulen; der Rückgängig-Schritt danach findet zu
    ''' jedem Modul seine Daten (deren Ecken aus seiner Lage auf dem Dach).
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Flex_OstWest_legt_Module_aufs_Flachdach()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.LANDANEX)(True, Sub(dialog)
                                                                           End Sub,
            Sub(hauptfenster, seite, dach)
                Assert.IsType(Of LANDANEX.Gestellsystem.FlexOstWestAufstaenderung)(dach.Gestellsystem)
                GetType(RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                Assert.Equal(40, seite.Roof1.RoofElemente1.ListePVModule.Count)
            End Sub)
    End Sub

    ''' <summary>
    ''' LANDANEX Flex Ost-West auf dem Flachdach, mit den mitgelieferten LANDANEX-Tabellen: gefüllt und "Statik berechnen",
    ''' die Seite Stückliste führt das Teil, das seine Liste je Modul zählt (472560, Datenbank_LANDANEX_Schiene.dat; vorher
    ''' hielt keine Tabelle die Nummern seiner Liste, und sie hatte keine Zeile des Gestells).
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Flex_OstWest_Stueckliste()
        RenvotroTest.MitTabellen("LANDANEX", Sub()
                                                 LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen().Clear()
                                                 LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben().Clear()
                                                 LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchiene().Clear()
                                             End Sub,
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.LANDANEX)(True, Sub(dialog)
                                                                                      End Sub,
                Sub(hauptfenster, seite, dach)
                    Assert.IsType(Of LANDANEX.Gestellsystem.FlexOstWestAufstaenderung)(dach.Gestellsystem)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                    Assert.NotEmpty(dach.ListePVModule)
                    Assert.Contains("472560", zeilen.Keys)
                    Assert.Equal(dach.ListePVModule.Count.ToString(), zeilen("472560").SubItems(4).Text)
                End Sub))
    End Sub

    ''' <summary>
    ''' LANDANEX Klemmen einlagig auf dem Pultdach gefüllt, "Statik berechnen", gespeichert, Datei > Neu und wieder geöffnet
    ''' (OpenProject): die Stückliste des geöffneten Dachs hat die Haken und Klemmen wie vorher (das gelesene System des Dachs
    ''' kam nicht an seinen LANDANEX, dessen Liste ohne System keine Zeile des Gestells gab).
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Klemmen_einlagig_geoeffnet_listet_Haken_und_Klemmen()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "LandanexOeffnen_" & Guid.NewGuid().ToString("N") & ".pvs")
        RenvotroTest.MitTabellen("LANDANEX", Sub()
                                                 LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear()
                                                 LANDANEX.Datenbank.ModDatenbank.GetDatabaseKlemmen().Clear()
                                                 LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben().Clear()
                                             End Sub,
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.LANDANEX)(False,
                Sub(dialog) dialog.Controls.OfType(Of LANDANEX.GUI.UserGestellsystem)().Single().GestellsystemTypComboBox.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_EINLAGIG,
                Sub(hauptfenster, seite, dach)
                    Assert.IsType(Of LANDANEX.Gestellsystem.KlemmsystemEinlagig)(dach.Gestellsystem)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                    ' der Standort ohne Lieferant ist nicht zu schreiben (CalnoviaSchraegdachTest.SpeichernUndOeffnen)
                    ModPVscout.g_projekt.Standort = Nothing
                    Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                    hauptfenster.mIDateiProjektNeu.PerformClick()
                    Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False)))
                    Dim danach = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung))
                    For Each l_Nummer In {"SM Klemmen", "CLICKFIX Endklemme mit Normalprofil", "CLICKFIX Mittelklemme mit Normalprofil"}
                        Assert.Contains(l_Nummer, danach.Keys)
                        Assert.Equal(zeilen(l_Nummer).SubItems(4).Text, danach(l_Nummer).SubItems(4).Text)
                    Next
                End Sub))
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>
    ''' LANDANEX Einlegeklemmsystem zweilagig auf dem Pultdach (Sparren) gefüllt, "Statik berechnen": die Spannweitenprüfung
    ''' des zweilagigen Systems findet seine obere und untere Lage (sie las Schienen der Art Oberschiene, die das Feld nicht
    ''' legte: "Index was out of range"), und das Feld legt seine Grundschienen auf den Sparren unter den Einlegeschienen
    ''' und seine Haken längs der Grundschienen (sie suchte Kreuzungen der Grundschienen mit den Sparren, auf denen sie liegen);
    ''' seine Endklemmen stehen in der Bedarfsliste, die seine Stückliste liest.
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Einlege_zweilagig_berechnet_beide_Lagen()
        RenvotroTest.MitTabellen("LANDANEX", Sub() LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.LANDANEX)(False,
                Sub(dialog) dialog.Controls.OfType(Of LANDANEX.GUI.UserGestellsystem)().Single().GestellsystemTypComboBox.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_EINLEGE_ZWEILAGIG,
                Sub(hauptfenster, seite, dach)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Dim schienen = seite.Roof1.RoofElemente1.ListeSchienen
                    Assert.Contains(schienen, Function(s) s.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.OBERSCHIENE AndAlso s.IstHorizontal)
                    Assert.Contains(schienen, Function(s) s.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Unterschiene AndAlso s.IstVertikal)
                    ' die Haken längs der Grundschienen auf den Sparren, in der Stückliste
                    Dim haken = seite.Roof1.RoofElemente1.RafterPoints.FindAll(Function(p) p.Selected)
                    Assert.NotEmpty(haken)
                    Assert.All(haken, Sub(p) Assert.Contains(schienen, Function(s) s.IstVertikal AndAlso s.Left_cm <= p.Left_cm AndAlso p.Left_cm <= s.Right_cm))
                    Assert.Equal(haken.Count.ToString(), HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)("SM Klemmen").SubItems(4).Text)
                    Assert.True(dach.BedarfsListe.AnzahlEndklemmen_St > 0)
                End Sub))
    End Sub

    ''' <summary>
    ''' Dasselbe Feld quer gefüllt: seine Einlegeschienen laufen wie hochkant waagrecht, also legt es seine Grundschienen
    ''' auf dem Sparrendach wie hochkant auf die Sparren (es nahm die Regel der Klemmsysteme, nach der quer liegende Module
    ''' keine Grundschienen längs der Sparren haben, und legte keine und keinen Haken); die Haken sitzen auf den Sparren,
    ''' und die Stückliste zählt sie.
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Einlege_zweilagig_quer_legt_Grundschienen_und_Haken()
        RenvotroTest.MitTabellen("LANDANEX", Sub() LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.LANDANEX)(False,
                Sub(dialog) dialog.Controls.OfType(Of LANDANEX.GUI.UserGestellsystem)().Single().GestellsystemTypComboBox.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_EINLEGE_ZWEILAGIG,
                Sub(hauptfenster, seite, dach)
                    GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulQuerformatVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                    StatikBerechnenTest.StatikBerechnen(hauptfenster)
                    Dim elemente = seite.Roof1.RoofElemente1
                    Assert.Contains(elemente.ListeSchienen, Function(s) s.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Unterschiene AndAlso s.IstVertikal)
                    Dim haken = elemente.RafterPoints.FindAll(Function(p) p.Selected)
                    Assert.NotEmpty(haken)
                    Assert.All(haken, Sub(p) Assert.Contains(elemente.ListeDachkonstruktion, Function(d) d.IstVertikal AndAlso d.Left_cm <= p.Left_cm + 1 AndAlso p.Left_cm <= d.Right_cm + 1))
                    Assert.Equal(haken.Count.ToString(), HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)("SM Klemmen").SubItems(4).Text)
                End Sub))
    End Sub

    ''' <summary>
    ''' LANDANEX Klemmen zweilagig gefüllt, "Statik berechnen", ein Modul ausgeschnitten und Zurück: die Module, Schienen und Haken
    ''' kommen wieder (das Einlesen des Schritts lief in die Spannweitenprüfung, die ohne gelesene obere Schiene abbrach: 1 Schiene,
    ''' kein Haken, und der Verlauf wurde geleert).
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Klemmen_zweilagig_nach_der_Statik_Ausschneiden_und_Zurueck()
        RenvotroTest.MitTabellen("LANDANEX", Sub() LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.LANDANEX)(False,
                Sub(dialog) dialog.Controls.OfType(Of LANDANEX.GUI.UserGestellsystem)().Single().GestellsystemTypComboBox.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_ZWEILAGIG,
                Sub(hauptfenster, seite, dach)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Dim elemente = seite.Roof1.RoofElemente1
                    Dim module_ As Integer = elemente.ListePVModule.Count
                    Dim schienen As Integer = elemente.ListeSchienen.Count
                    Dim haken As Integer = elemente.RafterPoints.FindAll(Function(p) p.Selected).Count
                    Assert.True(schienen > 1 AndAlso haken > 0)
                    elemente.ListePVModule(0).Selected = True
                    hauptfenster.MainFrame.menuUserDachzeichnung.menuItemCut.PerformClick()
                    Assert.Equal(module_ - 1, elemente.ListePVModule.Count)

                    seite.einSchrittZurueck(Nothing, EventArgs.Empty)
                    Assert.Equal(module_, elemente.ListePVModule.Count)
                    Assert.Equal(schienen, elemente.ListeSchienen.Count)
                    Assert.Equal(haken, elemente.RafterPoints.FindAll(Function(p) p.Selected).Count)
                End Sub))
    End Sub

    ''' <summary>
    ''' LANDANEX Klemmen zweilagig gefüllt, "Statik berechnen", dann der Schritt "Dachhaken" noch einmal geöffnet und unverändert
    ''' OK (jedes OK von LANDANEX belegt neu): mit den Modulen gehen die Schienen und Haken der alten Belegung, und "Statik
    ''' berechnen" legt keine wieder; auch die Daten des Dachs halten keine (vorher blieben sie auf der Seite, in den Daten und im Speichern).
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Klemmen_zweilagig_Dachhaken_OK_nimmt_Schienen_und_Haken_mit()
        RenvotroTest.MitTabellen("LANDANEX", Sub() LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.LANDANEX)(False,
                Sub(dialog) dialog.Controls.OfType(Of LANDANEX.GUI.UserGestellsystem)().Single().GestellsystemTypComboBox.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_ZWEILAGIG,
                Sub(hauptfenster, seite, dach)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Dim elemente = seite.Roof1.RoofElemente1
                    Assert.True(elemente.ListeSchienen.Count > 1 AndAlso elemente.RafterPoints.Exists(Function(p) p.Selected))
                    ' der Schritt "Dachhaken" noch einmal, unverändert OK
                    CalnoviaSchraegdachTest.DachhakenSchritt(Of LANDANEX.GUI.UserGestellsystem)(hauptfenster,
                        Sub(b) Assert.Same(PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_ZWEILAGIG, b.GestellsystemTypComboBox.SelectedItem))
                    For Each l_Statik In {False, True}
                        If l_Statik Then StatikBerechnenTest.StatikBerechnen(hauptfenster)
                        Assert.Empty(elemente.ListePVModule)
                        Assert.Empty(elemente.ListeSchienen)
                        Assert.Empty(elemente.RafterPoints)
                        Assert.Empty(dach.ListeSchienen)
                        Assert.Empty(dach.ListeDachhaken)
                    Next
                End Sub))
    End Sub

    ''' <summary>
    ''' LANDANEX im Schritt "Dachhaken" (FrmGestellsystem): Klemmen zweilagig mit "Grundträger kurz verwenden", Einlege einlagig
    ''' mit "Modulträger kurz verwenden" angehakt, OK: das System des Dachs hält die kurze Grund- bzw. Modulträgerschiene
    ''' (erstelleGestellsystemVonGUI las zwei Kästchen, die nichts platzierte, und beide blieben False), und der wieder
    ''' geöffnete Bildschirm zeigt das Kästchen angehakt.
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_kurze_Schienen_vom_Bildschirm_im_System_des_Dachs()
        For Each l_Grund In {True, False}
            Dim grund = l_Grund
            Dim kaestchen = Function(b As LANDANEX.GUI.UserGestellsystem) If(grund, b.cbGrundTragerkurzVerwenden, b.cbModulTragerkurzVerwenden)
            ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.LANDANEX)(False,
                Sub(dialog)
                    Dim b = dialog.Controls.OfType(Of LANDANEX.GUI.UserGestellsystem)().Single()
                    b.GestellsystemTypComboBox.SelectedItem = If(grund, PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_ZWEILAGIG, PVscout.Gestellsystem.GestellsystemManager.LANDANEX_EINLEGE_EINLAGIG)
                    Assert.True(kaestchen(b).Enabled)
                    kaestchen(b).Checked = True
                End Sub,
                Sub(hauptfenster, seite, dach)
                    Dim system = DirectCast(dach.Gestellsystem, LANDANEX.Gestellsystem.Basis)
                    Assert.Equal({grund, Not grund}, {system.m_GrundTraegerKurzeSchieneVerwenden, system.m_ModultragerTraegerKurzeSchieneVerwenden})
                    CalnoviaSchraegdachTest.DachhakenSchritt(Of LANDANEX.GUI.UserGestellsystem)(hauptfenster, Sub(b) Assert.True(kaestchen(b).Checked))
                End Sub)
        Next
    End Sub

    ''' <summary>
    ''' LANDANEX Klemmen einlagig auf dem Pultdach, dann die Seite "Spitzenleistung" besucht und unverändert verlassen (ihr Leser
    ''' ersetzt das Dach ohne Module durch seine neue Dachzeichnung mit dem Vorgabesystem): das neue Dach und sein System haben das
    ''' Modul des Dachs, und Füllen und "Statik berechnen" legen Schienen und Haken (vorher trug die neue Dachzeichnung kein
    ''' Modul, und die Statik brach am System ohne Modul ab).
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Klemmen_einlagig_nach_Spitzenleistung_behaelt_das_Modul()
        RenvotroTest.MitTabellen("LANDANEX", Sub() LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.LANDANEX)(False,
                Sub(dialog) dialog.Controls.OfType(Of LANDANEX.GUI.UserGestellsystem)().Single().GestellsystemTypComboBox.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_EINLAGIG,
                Sub(hauptfenster, seite, dach)
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten).setAktiv()
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    Dim neu = ModPVscout.AktuelleDachzeichnung
                    Assert.NotSame(dach, neu)
                    Assert.Same(dach.PVModul, neu.PVModul)
                    RenvotroTest.FuellenUndBerechnen(hauptfenster, seite)
                    Assert.NotEmpty(seite.Roof1.RoofElemente1.ListeSchienen)
                    Assert.True(seite.Roof1.RoofElemente1.RafterPoints.Exists(Function(p) p.Selected))
                End Sub))
    End Sub

    ''' <summary>
    ''' LANDANEX Klemmen einlagig, Stückliste eines Dachpfannendachs mit zwei Modulfeldern nebeneinander und je zwei gesetzten
    ''' Haken in derselben Reihe: die Adapterschrauben zählen zwei je Haken der vollsten Reihe eines Felds, also 4 (die Reihen
    ''' zählten über die Felder weiter, das zweite Feld hatte 4 Haken in der Reihe und die Liste 8 Schrauben).
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Klemmen_einlagig_zaehlt_die_Hakenreihe_je_Feld()
        RenvotroTest.MitTabellen("LANDANEX", Sub() LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben().Clear(), Sub()
            Dim l_Schrauben = LANDANEX.Datenbank.ModDatenbank.GetDatabaseSchrauben()
            Try
                l_Schrauben.Add(New LANDANEX.Artikel.Schraube With {.Artikelnummer = Global.My.Resources.Resources.Artikel_UK40AdapterSchraube})
                Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
                dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
                dach.BedarfsListe = New Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe()
                dach.ListeModulfelder = New List(Of Galnelio.Dachzeichnung.Data.Modulfield)
                dach.ListeDachhaken = New List(Of Galnelio.Dachzeichnung.Data.RafterPoint)
                For Each l_Links As Single In {0, 3}
                    dach.ListeModulfelder.Add(New Galnelio.Dachzeichnung.Data.Modulfield With {.Tiefe_m = 2, .ListeEckpunkteVonLinksUnten_m = New List(Of PointF) From {
                        New PointF(l_Links, 0), New PointF(l_Links, 2), New PointF(l_Links + 2, 2), New PointF(l_Links + 2, 0)}})
                    For Each l_X As Single In {0.5F, 1.5F}
                        dach.ListeDachhaken.Add(New Galnelio.Dachzeichnung.Data.RafterPoint With {.Selected = True, .ListeEckpunkteVonLinksUnten_m = New List(Of PointF) From {New PointF(l_Links + l_X, 1)}})
                    Next
                Next
                Dim l_Liste = New LANDANEX.Gestellsystem.KlemmsystemEinlagig().getStueckliste(dach)
                Assert.Equal(4D, l_Liste.Single(Function(i) i.Artikel.Artikelnummer = Global.My.Resources.Resources.Artikel_UK40AdapterSchraube).Anzahl)
            Finally
                l_Schrauben.Clear()
            End Try
        End Sub)
    End Sub

    ''' <summary>
    ''' LANDANEX Klemmen einlagig auf einem Dach ohne Sparren (Abstand 0: das Dach legt keine): das Feld kennzeichnet seine
    ''' Module als fehlerhaft, und "Schienen verlängern" an einem davon läuft ohne Ausnahme durch (vorher las es das erste
    ''' Element der leeren Liste seiner Dachkonstruktionen: "Index was out of range").
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Klemmen_einlagig_ohne_Sparren_verlaengert_ohne_Ausnahme()
        Using fenster As New Form()
            Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
            daten.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            daten.AbstandDachkonstruktion_cm = 0
            daten.DachNeigung_grad = 30
            daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 1700D, .Breite_mm = 1000D, .Dicke_mm = 35D}
            Dim basis As New PVscout.BaseGestellsystem.LANDANEX()
            basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem, daten.PVModul, 0.5D, 0.85D, 30D, daten.DachKonstruktion, New LANDANEX.Artikel.Haken(), Nothing, False, Nothing, Nothing, 0, 0, Nothing, False, False, daten.Dacheindeckung)
            daten.BaseGestellsystem = basis
            daten.Gestellsystem = basis.IGestellsystem
            daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(2400, 0)),
                New RoofPoint(2, "", New PointF(2400, 2000)), New RoofPoint(3, "", New PointF(0, 2000))}
            Dim dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            dach.setDaten(daten)
            dach.importDatenAusDatenDachzeichnung(daten)
            dach.SizeInCM = New Size(240, 200)
            dach.UpdateFactor(New Size(250, 210), 10)
            dach.UpdateModul(daten.PVModul, False)
            Assert.Equal(2, CInt(dach.RoofElemente.AddModulAb(0, 200, 2, 1, True, -1, True)))
            Dim vorlage = CType(basis.IGestellsystem.IModulfeld, Galnelio.Interface.Berechnung.IModulFeld)
            Dim feld = vorlage.erzeugeZusammenGefassteModulFelder(dach.RoofElemente.ListePVModule, 0, 0, 0, 0, dach, 0)(0)
            feld.setzeGestellsystem()
            Dim modul = feld.PvModule.First()
            Assert.True(modul.HasError)
            Assert.Null(Record.Exception(Sub() feld.schienenVerlaengern(modul, Galnelio.Typ.Richtung.LINKS)))
        End Using
    End Sub

    ''' <summary>
    ''' LANDANEX Flex Ost-West mit seiner Modulträgerschiene auf dem Dach eines Projekts, gespeichert und wieder gelesen (wie
    ''' SaveProject und OpenProject): das Lesen endet, und das gelesene Gestell hat die Schiene mit ihren Angaben.
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Flex_OstWest_gespeichert_behaelt_die_Schiene()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "FlexOstWest_" & Guid.NewGuid().ToString("N") & ".pvs")
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt() With {.Standort = Nothing}
            CType(ModPVscout.g_projekt.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem = New LANDANEX.Gestellsystem.FlexOstWestAufstaenderung() With {
                .Schienentyp = New LANDANEX.Typ.Schienentyp(Nothing, Nothing, Nothing, True, "Universal", "Universal")}
            Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
            Dim l_Gelesen As New Projekt()
            Dim l_Lesen = Threading.Tasks.Task.Run(Sub() Galnelio.Helper.XML.Serialisation(Of Projekt).startDeSerialize(l_Datei, l_Gelesen, Galnelio.Helper.XML.enumSerialisationType.verschluesselt, False))
            Assert.True(l_Lesen.Wait(TimeSpan.FromSeconds(30)))
            IO.File.Delete(l_Datei)
            Dim l_Schiene = CType(CType(l_Gelesen.Daecherliste(0), PVscout.Dachzeichnung.DatenDachzeichnung).Gestellsystem, LANDANEX.Gestellsystem.FlexOstWestAufstaenderung).Schienentyp
            Assert.Equal("Universal", l_Schiene.Bezeichnung)
            Assert.True(l_Schiene.Kabelkanal)
        End Using
    End Sub

End Class
