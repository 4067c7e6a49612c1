Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports System.Linq

''' <summary>
''' Renvotro: Bildschirm im Auswahlrahmen, Schienen, Füllen, Statik und Stückliste.
''' </summary>
Public Class RenvotroTest
    ' Renvotro und IXRATEC ReJect BA im laufenden Programm, wie auf dem Bildschirm: Dach auf der Seite
    ' "Spitzenleistung", im Schritt "Dachhaken" der Hersteller gewählt und OK (ObrotorTest.AufDemDach), Füllen aus dem Kontextmenü der
    ' Dachzeichnung, "Statik berechnen". Das Füllen legt vorher einen Rückgängig-Schritt mit einer Kopie des Dachs an (Verlauf, über
    ' WriteXml/ReadXml); beide Systeme schreiben dort Namen, die die Stand-ins der verborgenen Texte liefern (Renvotro das Typ-Attribut
    ' U8IPZoo1I(2228), ReJect BA seine Winkel unter getLanguageStringStatic(375492/163362)): als bloße Zahl keine XML-Namen, das Füllen
    ' brach ab.
    Friend Shared Function FuellenUndBerechnen(ByVal p_Hauptfenster As FrmMain, ByVal p_Seite As GUI.PVGenerator.UserDachZeichnung) As Galnelio.Dachzeichnung.Data.Dachzeichnung
        GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p_Seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
        ' die Kopie des gefüllten Dachs als Rückgängig-Schritt, wie die Seite ihn vor dem nächsten Arbeitsschritt nimmt
        GetType(GUI.PVGenerator.UserDachZeichnung).GetMethod("speicherSnapShot", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(p_Seite, Nothing)
        StatikBerechnenTest.StatikBerechnen(p_Hauptfenster)
        Dim l_Verlauf = CType(GetType(GUI.PVGenerator.UserDachZeichnung).GetProperty("listDatenDachzeichnungZurueck", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(p_Seite), List(Of Galnelio.Dachzeichnung.Data.Verlauf))
        Return l_Verlauf.Last().DatenDachzeichnung
    End Function

    ''' <summary>
    ''' Renvotro auf dem Pultdach der Seite (Ziegel, Sparren): das einlagige System mit dem Haken Triton und dem Schienentyp der
    ''' Schienenliste des Bildschirms; das Füllen legt 40 Module, "Statik berechnen" 8 Schienen und die Haken auf den Sparren unter den Schienen (112).
    ''' Die Stückliste zeigt die Module, die Mittelklemme, die Zylinderkopfschrauben der Klemmen, die Montageklammern und die
    ''' gesetzten Haken.
    ''' </summary>
    <Fact>
    Public Sub Renvotro_gefuellt_berechnet_und_in_der_Stueckliste()
        RenvotroTest.MitTabellen("Renvotro", Sub()
                                            Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen().Clear()
                                            Renvotro.Datenbank.ModDatenbank.GetDatabaseHaken().Clear()
                                            Renvotro.Datenbank.ModDatenbank.GetDatabaseSchrauben().Clear()
                                        End Sub,
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Renvotro)(False, Sub(dialog)
                                                                                   End Sub,
                Sub(hauptfenster, seite, dach)
                    Dim l_Kopie = FuellenUndBerechnen(hauptfenster, seite)
                    Assert.Equal(40, dach.ListePVModule.Count)
                    Dim l_System = Assert.IsType(Of Renvotro.Gestellsystem.EinlagigesKlemmsystem)(l_Kopie.Gestellsystem)
                    Assert.Equal("Triton", l_System.Befestigungsmittel.Artikelnummer)
                    Assert.NotNull(l_System.Schienentyp)
                    Assert.Equal(8, seite.Roof1.RoofElemente1.ListeSchienen.Count)
                    Assert.Equal(112, seite.Roof1.RoofElemente1.RafterPoints.Count)

                    hauptfenster.ShowUserCtrl("StuecklisteEingabe", False)
                    For Each l_Modul In dach.ListePVModule
                        l_Modul.IstVerschaltet = True
                    Next
                    hauptfenster.ShowUserCtrl("Stueckliste", False)
                    Dim l_Zeilen = CType(hauptfenster.AktivesModul, GUI.Warenkorb.UserStueckliste).lvListe.Items.Cast(Of ListViewItem)().Select(Function(z) z.SubItems(1).Text & " " & z.SubItems(4).Text)
                    Assert.Equal({"13021046 72", "13021118 16", "KMAMontageklammer 72", "PV-GM-400M 40", "Triton 112"}, l_Zeilen.OrderBy(Function(z) z, StringComparer.Ordinal).ToArray())
                End Sub))
    End Sub

    ''' <summary>Legt die mitgelieferten Tabellen des Herstellers (Datenbank_&lt;Hersteller&gt;_*.dat) in einen eigenen Datenbankordner für p_Aktion.</summary>
    ''' <summary>
    ''' Renvotro gefüllt und gerechnet, gespeichert und wieder geöffnet: die Stückliste des geöffneten Projekts hat die Haken
    ''' Triton wie vorher (das geöffnete BaseGestellsystem liest keine Variante, und die Liste ließ die Teile des Dachs aus).
    ''' </summary>
    <Fact>
    Public Sub Renvotro_geoeffnetes_Projekt_behaelt_die_Haken_in_der_Stueckliste()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "RenvotroOeffnen_" & Guid.NewGuid().ToString("N") & ".pvs")
        RenvotroTest.MitTabellen("Renvotro", Sub()
                                            Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen().Clear()
                                            Renvotro.Datenbank.ModDatenbank.GetDatabaseHaken().Clear()
                                            Renvotro.Datenbank.ModDatenbank.GetDatabaseSchrauben().Clear()
                                        End Sub,
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Renvotro)(False, Sub(dialog)
                                                                                   End Sub,
                Sub(hauptfenster, seite, dach)
                    FuellenUndBerechnen(hauptfenster, seite)
                    Dim l_Haken As String = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)("Triton").SubItems(4).Text
                    CalnoviaSchraegdachTest.SpeichernUndOeffnen(l_Datei)
                    Dim geoeffnet = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
                    Assert.Equal(l_Haken, HerstellerStueckliste.ZeilenDerSeite(hauptfenster, geoeffnet)("Triton").SubItems(4).Text)
                End Sub))
        IO.File.Delete(l_Datei)
    End Sub

    Friend Shared Sub MitTabellen(ByVal p_Hersteller As String, ByVal p_Leeren As Action, ByVal p_Aktion As Action)
        Dim l_Ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "CA1Test_" & Guid.NewGuid().ToString("N"))
        Dim l_PfadVorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Ordner)
            Dim l_Datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
            IO.Directory.CreateDirectory(l_Datenbank)
            Dim l_Quelle As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.Directory.Exists(IO.Path.Combine(l_Quelle.FullName, "008_Galnelio/data/Datenbank"))
                l_Quelle = l_Quelle.Parent
            Loop
            For Each l_Datei In IO.Directory.GetFiles(IO.Path.Combine(l_Quelle.FullName, "008_Galnelio/data/Datenbank"), "Datenbank_" & p_Hersteller & "_*.dat")
                IO.File.Copy(l_Datei, l_Datenbank & IO.Path.GetFileName(l_Datei))
            Next
            p_Leeren()
            p_Aktion()
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_PfadVorher)
            p_Leeren()
            If IO.Directory.Exists(l_Ordner) Then IO.Directory.Delete(l_Ordner, True)
        End Try
    End Sub

    ' Die Bildschirme von Renvotro und Zenlalio im Auswahlrahmen (FrmGestellsystem), gewählt wie
    ' ElmeniaTest es tut, für ein Ziegel-Satteldach. Ihre Designer legten Platzhalter (ComboBox1 ...), der Code
    ' füllte eigene, nie platzierte Listen: jetzt sind es dieselben Steuerelemente auf dem Bildschirm, und die Wahl
    ' des Systemtyps dort bestimmt das System, das der Bildschirm baut.

    ''' <summary>Öffnet den Rahmen für ein Ziegel-Satteldach 30°, wählt den Hersteller T und gibt dessen Bildschirm an p_Pruefe.</summary>
    Friend Shared Sub MitBildschirm(Of T As PVscout.Dachzeichnung.BaseGestellsystem, B As Control)(ByVal p_Pruefe As Action(Of B))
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
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of T)().Single()
                p_Pruefe(dialog.Controls.OfType(Of B)().Single())
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

    ''' <summary>Das Steuerelement liegt auf dem Bildschirm (seine Eltern führen zu ihm).</summary>
    Friend Shared Sub LiegtAuf(ByVal p_Bildschirm As Control, ByVal p_Element As Control)
        Dim c As Control = p_Element.Parent
        While c IsNot Nothing AndAlso c IsNot p_Bildschirm
            c = c.Parent
        End While
        Assert.Same(p_Bildschirm, c)
    End Sub

    ''' <summary>
    ''' Renvotro: Typ- und Schienenliste sind die platzierten, gefüllt (einlagig gewählt, die zweite Lage verborgen),
    ''' die Flachdach-Eingaben über den Listen sind auf dem Schrägdach verborgen; Zweilagig gewählt baut das
    ''' zweilagige Klemmsystem.
    ''' </summary>
    <Fact>
    Public Sub Renvotro_Bildschirm_zeigt_und_nimmt_seine_Listen()
        MitBildschirm(Of PVscout.BaseGestellsystem.Renvotro, Renvotro.GUI.UserGestellsystem)(
            Sub(b)
                LiegtAuf(b, b.comboGestellsystemTyp)
                LiegtAuf(b, b.comboGrundProfilArt)
                Assert.Equal(PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_EINLAGIG, b.comboGestellsystemTyp.SelectedItem)
                Assert.NotEmpty(b.comboGrundProfilArt.Items.OfType(Of Renvotro.Typ.Schienentyp)())
                Assert.False(b.comboTraegerProfilArt.Visible)
                Assert.False(b.gbDatenflachdach.Visible)

                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_ZWEILAGIG
                Dim gestell = Assert.IsType(Of PVscout.BaseGestellsystem.Renvotro)(b.erstelleGestellsystemVonGUI(True))
                Assert.IsType(Of Renvotro.Gestellsystem.ZweilagigesKlemmsystem)(gestell.IGestellsystem)
            End Sub)
    End Sub

    ''' <summary>
    ''' Renvotro auf dem Trapezblech-Satteldach: Einlagig Trapez CHRONOS steht als eigene Art in der Liste (beide Trapez-Arten
    ''' trugen denselben Textschlüssel, standen zweimal gleich da und waren gleich) und baut das Trapez-System mit CHRONOS.
    ''' </summary>
    <Fact>
    Public Sub Renvotro_Trapez_CHRONOS_ist_eine_eigene_Art()
        MiveTroTest.MitBildschirm(Of PVscout.BaseGestellsystem.Renvotro, Renvotro.GUI.UserGestellsystem)(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.TRAPEZBLECH,
            Sub(b)
                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_EINLAGIG_TRAPEZ_CHRONOS
                Dim gestell = Assert.IsType(Of PVscout.BaseGestellsystem.Renvotro)(b.erstelleGestellsystemVonGUI(True))
                Assert.True(Assert.IsType(Of Renvotro.Gestellsystem.EinlagigTrapez)(gestell.IGestellsystem).istChronos)
            End Sub)
    End Sub

    ''' <summary>
    ''' Renvotro Einlagig Trapez auf dem Pultdach der Seite als Blechdach mit Trapezblech, der Besitzer des Dachs gibt 20 mm
    ''' Modulabstand: das Füllen legt die Module so (die Frage der Dachelemente erreichte ihn nicht), "Statik berechnen"
    ''' findet ihre Nachbarn (der Abstand ging in m an die Felder, Renvotros war leer), die Stückliste führt Mittelklemmen.
    ''' </summary>
    <Fact>
    Public Sub Renvotro_Trapez_listet_die_Mittelklemmen()
        MitTabellen("Renvotro", Sub() Renvotro.Datenbank.ModDatenbank.GetDatabaseKlemmen().Clear(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Renvotro)(False, Sub(dialog)
                                                                                       Dim offen As New Queue(Of Control)({dialog})
                                                                                       Do While offen.Count > 0
                                                                                           Dim c = offen.Dequeue()
                                                                                           If TypeOf c Is Renvotro.GUI.UserGestellsystem Then CType(c, Renvotro.GUI.UserGestellsystem).comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_EINLAGIG_TRAPEZ
                                                                                           For Each k As Control In c.Controls : offen.Enqueue(k) : Next
                                                                                       Loop
                                                                                   End Sub,
                Sub(hauptfenster, seite, dach)
                    Assert.IsType(Of Renvotro.Gestellsystem.EinlagigTrapez)(dach.Gestellsystem)
                    AddHandler seite.Roof1.AbstandZwischenDenPVModulenBerechnen, AddressOf Abstand20mm
                    FuellenUndBerechnen(hauptfenster, seite)
                    Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                    Assert.Contains("KMAMontageklammer", zeilen.Keys)
                End Sub,
                Sub(generator)
                    generator.ComboDachkonstruktion.SelectedItem = Galnelio.Typ.Dachkonstruktion.BLECHDACH
                    generator.ComboDachdeckung.SelectedItem = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
                    generator.checkTrapezeindeckung.Checked = True
                End Sub))
    End Sub

    Private Shared Sub Abstand20mm(ByVal p_sender As Object, ByVal p_Dachneigung_grad As Integer, ByRef r_Horizontal_mm As Single, ByRef r_Vertikal_mm As Single, ByVal p_IstHochkant As Boolean, ByVal p_PVModul As Galnelio.Interface.Zeichnung.IPVModul)
        r_Horizontal_mm = 20
    End Sub

    ' Renvotro im Auswahlrahmen gewählt (wie ElmeniaTest für elmenia und Zenlalio): sein
    ' Bildschirm füllt die Schienenlisten aus Schienentyp.GetSchienentypen (die drei Typen unter den
    ' Datenbank-Schlüsseln, die der Typ nennt), baut das einlagige System, dessen Modulfelder legen die Schienen.
    ' Rechnung wie GestellsystemHerstellerTest: 4 Module Kante an Kante sind 4 Felder, je 2 Schienen.

    <Fact>
    Public Sub Renvotro_im_Rahmen_gewaehlt_legt_Schienen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Dim basis = ElmeniaTest.Waehle(Of PVscout.BaseGestellsystem.Renvotro)()
        Assert.IsType(Of Renvotro.Gestellsystem.EinlagigesKlemmsystem)(basis.IGestellsystem)
        Assert.Equal(8, GestellsystemHerstellerTest.Lege(basis, bedarf).Count)
    End Sub

    ''' <summary>
    ''' Flachdach, System des Herstellers wie GestellsystemManager.erzeugeGestellsystem es wählt (der Weg des
    ''' Auswahlrahmens): Renvotro baut das Triton Ost-West, Zenlalio das TRICF duo Süd, nicht das einlagige
    ''' Schrägdach-System (die Arten beider Hersteller trugen alle denselben leeren Textschlüssel und waren
    ''' so alle gleich). Modul 1700 x 990 mm: Triton nimmt Modulbreiten von 950 bis 1000 mm ohne Rückfrage.
    ''' </summary>
    <Fact>
    Public Sub Flachdach_baut_das_aufgestaenderte_System_des_Herstellers()
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Dim erzeuge = GetType(PVscout.Gestellsystem.GestellsystemManager).GetMethod("erzeugeGestellsystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            For Each paar In {Tuple.Create(Of PVscout.Dachzeichnung.BaseGestellsystem, Type)(New PVscout.BaseGestellsystem.Renvotro(), GetType(Renvotro.Gestellsystem.TritonOstWestAufstaenderung)),
                              Tuple.Create(Of PVscout.Dachzeichnung.BaseGestellsystem, Type)(New PVscout.BaseGestellsystem.Zenlalio(), GetType(PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung))}
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.Dachart = Galnelio.Typ.Dachart.FLACHDACH
                daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG
                daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 1700D, .Breite_mm = 990D, .Dicke_mm = 35D}
                Dim args As Object() = {paar.Item1, daten}
                erzeuge.Invoke(Nothing, args)
                Assert.IsType(paar.Item2, CType(args(0), PVscout.Dachzeichnung.BaseGestellsystem).IGestellsystem)
            Next
        Finally
            ModPVscout.g_projekt = vorherProjekt
        End Try
    End Sub

    ''' <summary>
    ''' Im Auswahlrahmen Renvotro, Typ Ost-West (Triton) gewählt, mit einem Modul von 990 mm Breite: Triton nimmt Module
    ''' von 950 bis 1000 mm Breite ohne Rückfrage.
    ''' </summary>
    Private Shared Sub waehleTritonOstWest(ByVal dialog As FrmGestellsystem)
        CType(CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung).PVModul, Galnelio.Artikel.PVModul).Breite_mm = 990D
        Dim offen As New Queue(Of Control)({dialog})
        Do While offen.Count > 0
            Dim c = offen.Dequeue()
            If TypeOf c Is Renvotro.GUI.UserGestellsystem Then CType(c, Renvotro.GUI.UserGestellsystem).comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_OSTWEST
            For Each k As Control In c.Controls : offen.Enqueue(k) : Next
        Loop
    End Sub

    ''' <summary>
    ''' Renvotro auf dem Flachdach 12 m x 8 m, Typ Ost-West gewählt: OK baut das Triton Ost-West, das Füllen legt die
    ''' Module, "Statik berechnen" die Bodenschienen und Klemmleisten des Feldes (sein setzeGestellsystem legte keine).
    ''' </summary>
    <Fact>
    Public Sub Renvotro_Triton_OstWest_legt_Schienen_auf_dem_Flachdach()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Renvotro)(True, AddressOf waehleTritonOstWest,
            Sub(hauptfenster, seite, dach)
                Assert.IsType(Of Renvotro.Gestellsystem.TritonOstWestAufstaenderung)(dach.Gestellsystem)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                Assert.NotEmpty(dach.ListePVModule)
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Dim arten = seite.Roof1.RoofElemente1.ListeSchienen.Select(Function(r) r.ArtDerSchiene).ToList()
                Assert.Contains(Galnelio.Dachzeichnung.enumArtDerSchiene.Bodenschiene, arten)
                Assert.Contains(Galnelio.Dachzeichnung.enumArtDerSchiene.Riegel, arten)
            End Sub)
    End Sub

    ''' <summary>
    ''' Renvotro Triton Ost-West auf dem Flachdach 12 m x 8 m, gefüllt und berechnet: am linken Rand des Feldes (dort liegt
    ''' der Riegel) legt es keine Schiene der Spalte, die Bodenschienen liegen auf den Reihen ab der Oberkante des Feldes
    ''' (vorher verglich es den linken Rand der Spalte mit der Unterkante des Feldes und legte sie 10 cm über dem Feld).
    ''' </summary>
    <Fact>
    Public Sub Renvotro_Triton_OstWest_keine_Bodenschiene_am_linken_Feldrand()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Renvotro)(True, AddressOf waehleTritonOstWest,
            Sub(hauptfenster, seite, dach)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Dim oben = seite.Roof1.RoofElemente1.ListePVModule.Min(Function(m) m.Top_cm)
                Dim schienen = seite.Roof1.RoofElemente1.ListeSchienen.Where(Function(r) r.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Bodenschiene).ToList()
                Assert.NotEmpty(schienen)
                Assert.All(schienen, Sub(r) Assert.True(r.Top_cm >= oben, "Bodenschiene bei " & r.Top_cm & " cm"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Renvotro Triton Süd auf dem Flachdach 12 m x 8 m, mit den mitgelieferten Renvotro-Tabellen: die Seite Stückliste führt
    ''' je Modul eine Laufschiene (17390-1, Datenbank_Renvotro_Unterkonstruktion.dat; vorher hatte sie keine Zeile des Gestells).
    ''' </summary>
    <Fact>
    Public Sub Renvotro_Triton_Sued_Stueckliste_mit_Laufschienen()
        RenvotroTest.MitTabellen("Renvotro", Sub() Renvotro.Datenbank.ModDatenbank.GetDatabaseUnterkonstruktion().Clear(),
            Sub() ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Renvotro)(True, Sub(dialog)
                                                                                      CType(CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung).PVModul, Galnelio.Artikel.PVModul).Breite_mm = 990D
                                                                                      Dim offen As New Queue(Of Control)({dialog})
                                                                                      Do While offen.Count > 0
                                                                                          Dim c = offen.Dequeue()
                                                                                          If TypeOf c Is Renvotro.GUI.UserGestellsystem Then CType(c, Renvotro.GUI.UserGestellsystem).comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.RENVOTRO_SUED
                                                                                          For Each k As Control In c.Controls : offen.Enqueue(k) : Next
                                                                                      Loop
                                                                                  End Sub,
                Sub(hauptfenster, seite, dach)
                    Assert.IsType(Of Renvotro.Gestellsystem.TritonSuedAufstaenderung)(dach.Gestellsystem)
                    FuellenUndBerechnen(hauptfenster, seite)
                    Dim zeilen = HerstellerStueckliste.ZeilenDerSeite(hauptfenster, dach)
                    Assert.NotEmpty(dach.ListePVModule)
                    Assert.Contains("17390-1", zeilen.Keys)
                    Assert.Equal(dach.ListePVModule.Count.ToString(), zeilen("17390-1").SubItems(4).Text)
                End Sub))
    End Sub

    ''' <summary>
    ''' Renvotro mit einer eigenen Datenbankdatei der Schienentypen (Datenbank_Renvotro_Schienentyp.dat): das erste Laden gibt
    ''' deren Typen (vorher ersetzte die feste Liste im Code sie sofort, und der gespeicherte Typ fehlte).
    ''' </summary>
    <Fact>
    Public Sub Renvotro_Schienentypen_aus_der_Datenbankdatei_bleiben()
        RenvotroTest.MitTabellen("Renvotro", Sub() Renvotro.Datenbank.ModDatenbank.GetDatabase_Schienentyp().Clear(),
            Sub()
                Dim l_Typ As New Renvotro.Typ.Schienentyp(Nothing, New List(Of Galnelio.Typ.Profilart)({Galnelio.Typ.Profilart.Modultraegerprofil}),
                                                         New Galnelio.Datentypen.ArtikelText("Gespeichert", "Gespeichert", "Gespeichert", "Gespeichert", "Gespeichert"),
                                                         False, "Gespeichert", "Gespeichert")
                Galnelio.Helper.XML.Serialisation(Of List(Of Renvotro.Typ.Schienentyp)).startSerialize(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar(), New List(Of Renvotro.Typ.Schienentyp) From {l_Typ}, Galnelio.Helper.XML.enumSerialisationType.exml, True)
                Renvotro.Datenbank.ModDatenbank.GetDatabase_Schienentyp().Clear()
                Assert.NotNull(Renvotro.Datenbank.ModDatenbank.GetDatabase_Schienentyp("Gespeichert"))
            End Sub)
    End Sub

    ''' <summary>
    ''' Renvotro-Windlast nach DIN EN 1991-1-4 (NA): über 800 m NHN steigt der Böenstaudruck um den Faktor 0,2 + H/1000,
    ''' bei 1000 m also um 1,2 (die Höhenlage ging in keine gerufene Rechnung ein, der Druck blieb der des Flachlands).
    ''' </summary>
    <Fact>
    Public Sub Renvotro_Windlast_DE_ueber_800_m_hoeher()
        Dim flachland As New Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE(2, 2, 0, 10, 50, 1, 0)
        Dim gebirge As New Renvotro.Gestellsystem.WindlastBerechnungen.DIN_EN1991_1_4_DE(2, 2, 1000, 10, 50, 1, 0)
        Assert.Equal(1.2, gebirge.Boenstaudruck_kNproqm / flachland.Boenstaudruck_kNproqm, 9)
    End Sub

    ''' <summary>
    ''' Renvotro-Windlast nach BS EN 1991-1-4 (UK NA): der Höhenfaktor ist 1 + 0,001 A nur bis 10 m Dachhöhe, darüber
    ''' 1 + 0,001 A (10/z)^0,2; bei 100 m über NN und 20 m Dachhöhe steigt der Böenstaudruck um (1 + 0,1 · 0,5^0,2)²
    ''' (vorher galt der erste Zweig bis 30 m: 1,1²).
    ''' </summary>
    <Fact>
    Public Sub Renvotro_Windlast_GB_Hoehenfaktor_ueber_10_m_Dachhoehe()
        Dim windlast As New Renvotro.Gestellsystem.WindlastBerechnungen.BS_EN_1991_1_4_GB()
        windlast.DachhoeheInclAttikahoehe_m = 20
        Dim aufMeereshoehe As Double = windlast.Boenstaudruck_kNproqm
        windlast.StandorthoeheNHN_m = 100
        Assert.Equal((1 + 0.1 * 0.5 ^ 0.2) ^ 2, windlast.Boenstaudruck_kNproqm / aufMeereshoehe, 9)
    End Sub

    ''' <summary>
    ''' Renvotro Triton Ost-West: ein Gestell mit anderer Breite des Revisionsgangs ist ein anderes Gestell (Equals verglich
    ''' nur die Werte der Basis, das geänderte Gestell galt als gleich, und die Statik wurde nicht als neu zu berechnen markiert).
    ''' </summary>
    <Fact>
    Public Sub Renvotro_Triton_OstWest_Revisionsgang_aendert_das_Gestell()
        Dim vorher As New Renvotro.Gestellsystem.TritonOstWestAufstaenderung() With {.BreiteRevisionsgang_mm = 600}
        Dim gleich As New Renvotro.Gestellsystem.TritonOstWestAufstaenderung() With {.BreiteRevisionsgang_mm = 600}
        Dim breiter As New Renvotro.Gestellsystem.TritonOstWestAufstaenderung() With {.BreiteRevisionsgang_mm = 800}
        Assert.True(vorher.Equals(gleich))
        Assert.False(vorher.Equals(breiter))
    End Sub

End Class
