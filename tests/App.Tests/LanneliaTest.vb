Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Interface.Berechnung
Imports Xunit

''' <summary>
''' LANNELIA: Listen im Rahmen, Stückliste, zweilagige Grundschienen.
''' </summary>
Public Class LanneliaTest
    ' LANNELIA und SelraRio im Auswahlrahmen (FrmGestellsystem) mit ihren mitgelieferten Tabellen
    ' (008_Galnelio/data/Datenbank/Datenbank_&lt;Hersteller&gt;_*.dat aus datenbanken_erzeugen/erzeuge.cs) im Datenbankordner
    ' der Anwenderdaten: der Bildschirm füllt seine Listen, OK baut das System (erstelleGestellsystemVonGUI(True)), dessen
    ' Modulfelder es aufs Dach legen (wie VelterexTest).
    Friend Shared Sub ImRahmen(Of T As PVscout.Dachzeichnung.BaseGestellsystem)(ByVal p_Hersteller As String, ByVal p_Flachdach As Boolean, ByVal p_Modul As String, ByVal p_Aktion As Action(Of FrmGestellsystem), ByVal p_Leeren As Action)
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "AH1Test_" & Guid.NewGuid().ToString("N"))
        Dim vorherPfad As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
            Dim datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
            IO.Directory.CreateDirectory(datenbank)
            Dim quelle As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.Directory.Exists(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank"))
                quelle = quelle.Parent
            Loop
            For Each datei In IO.Directory.GetFiles(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank"), "Datenbank_*.dat")
                If IO.Path.GetFileName(datei).StartsWith("Datenbank_" & p_Hersteller & "_") OrElse IO.Path.GetFileName(datei) = "Datenbank_PVModul.dat" Then IO.File.Copy(datei, datenbank & IO.Path.GetFileName(datei))
            Next
            p_Leeren()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_projekt.GelaendeKategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2
            ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = If(p_Flachdach, Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dachart.SATTELDACH)
            dach.Dacheindeckung = If(p_Flachdach, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)
            dach.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            dach.DachNeigung_grad = If(p_Flachdach, 0, 30)
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = p_Modul, .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ' das einzige Dach des Projekts (das eigene Dach des neuen Projekts kann dieselbe Nummer tragen)
            ModPVscout.g_projekt.Daecherliste.Clear()
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                dialog.setAktiv()
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of T)().Single()
                p_Aktion(dialog)
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorherPfad)
            p_Leeren()
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
            If IO.Directory.Exists(ordner) Then IO.Directory.Delete(ordner, True)
        End Try
    End Sub

    ''' <summary>Legt p_Basis wie die Dachzeichnung auf das aktuelle Dach (1800 x 1100 mm, eine Reihe aus 4 Modulen, wie VelterexTest); gibt die Schienen zurück.</summary>
    Private Shared Function Lege(ByVal p_Basis As PVscout.Dachzeichnung.BaseGestellsystem) As List(Of Controls.Rail)
        Using fenster As New Form()
            Dim daten As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()
            daten.BaseGestellsystem = p_Basis
            daten.Gestellsystem = p_Basis.IGestellsystem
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

    Friend Shared Sub LeereLANNELIA()
        ModDatenbankLANNELIA.getDatabaseSchraubenLANNELIA().Clear()
        ModDatenbankLANNELIA.getDatabaseSchieneLANNELIA().Clear()
        ModDatenbankLANNELIA.getDatabase_LANNELIASchienentyp().Clear()
        ModDatenbankLANNELIA.getDatabaseHakenLANNELIA().Clear()
        ModDatenbankLANNELIA.getDatabaseUnterkonstruktionLANNELIA().Clear()
        ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA().Clear()
    End Sub

    ''' <summary>
    ''' LANNELIA auf dem Ziegeldach: die Typliste (einlagig, zweilagig) und die Holzschrauben füllen sich
    ''' (initGestellsystemAnzahlSchienenLagen, initSchrauben), die Haken sind die drei für Ziegel der Tabelle,
    ''' die Trägerschiene zeigt ihren Namen aus der Schienentyp-Tabelle; OK baut das einlagige System mit dem
    ''' gewählten Haken, der 4 Module mit 8 Schienen belegt; der zweite Typ der Liste baut das zweilagige System.
    ''' </summary>
    <Fact>
    Public Sub LANNELIA_im_Rahmen_fuellt_die_Listen_und_OK_baut_das_System()
        ImRahmen(Of PVscout.BaseGestellsystem.LANNELIA)("LANNELIA", False, "M-1",
            Sub(dialog)
                Dim gui = dialog.Controls.OfType(Of UserGestellsystemLANNELIA)().Single()
                Assert.Equal({PVscout.Gestellsystem.GestellsystemManager.LANNELIA_EINLAGIG, PVscout.Gestellsystem.GestellsystemManager.LANNELIA_ZWEILAGIG}, gui.comboGestellsystemTyp.Items.Cast(Of Object)().ToArray())
                Assert.Equal(0, gui.comboGestellsystemTyp.SelectedIndex)
                Assert.Equal({"400330", "400331", "400332"}, gui.comboHolzschrauben.Items.OfType(Of LANNELIA.Artikel.Schraube)().Select(Function(s) s.Artikelnummer).ToArray())
                Assert.Equal(3, gui.comboDachhaken.Items.Count)
                Assert.Equal("Alu-Trägerschiene", gui.labTraegerschieneErg.Text)
                Dim neu = DirectCast(CType(gui, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.LANNELIA)
                Assert.IsType(Of PVscout.Gestellsystem.LANNELIA.EinlagigesKlemmsystem)(neu.IGestellsystem)
                Assert.Same(gui.comboDachhaken.SelectedItem, neu.Dachhaken)
                Assert.Equal(8, Lege(neu).Count)
                gui.comboGestellsystemTyp.SelectedIndex = 1
                Dim zwei = DirectCast(CType(gui, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.LANNELIA)
                Assert.IsType(Of PVscout.Gestellsystem.LANNELIA.ZweilagigesKlemmsystem)(zwei.IGestellsystem)
                Assert.Equal(2, zwei.AnzahlSchienenLagen)
            End Sub, AddressOf LeereLANNELIA)
    End Sub

    ' Die Stücklisten der Hersteller mit verschalteten Modulen, wie WarenkorbTest die des
    ' herstellerneutralen Systems: der Bildschirm im Auswahlrahmen baut das System (OK), die Dachzeichnung legt es, die Seite
    ' Stückliste zeigt seine Artikel aus den mitgelieferten Tabellen (Datenbank_&lt;Hersteller&gt;_*.dat).

    ''' <summary>
    ''' Legt das System, das der Bildschirm baut (erstelleGestellsystemVonGUI(True)), auf das aktuelle Dach (Dach 1, 1800 x 1100 mm,
    ''' ein gerahmtes Modul von 35 mm, eine Reihe aus 4 Modulen: 4 Felder zu je 2 Schienen) wie HerstellerStueckliste: Seite Dachzeichnung,
    ''' "Statik berechnen", verlassen, die Module verschaltet, Seite Stückliste; gibt die Anzahlen der Liste nach Artikelnummer.
    ''' </summary>
    Friend Shared Function Stueckliste(ByVal p_Rahmen As FrmGestellsystem) As Dictionary(Of String, Decimal)
        Dim l_Dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.getAktuellesDach()
        l_Dach.ID = 1
        ModPVscout.setzeSelektiertesDachID(1)
        CType(l_Dach.PVModul, Galnelio.Artikel.PVModul).ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN
        Dim l_System = p_Rahmen.Controls.OfType(Of Galnelio.IUserGestellsystemTyp)().Single().erstelleGestellsystemVonGUI(True)
        Return HerstellerStueckliste.StuecklisteAufDach(l_System, True).Items.GroupBy(Function(i) i.Artikel.Artikelnummer).
            ToDictionary(Function(g) g.Key, Function(g) g.Sum(Function(i) i.Anzahl))
    End Function

    ''' <summary>
    ''' LANNELIA einlagig auf dem Ziegeldach: das System findet seine Modulträgerschiene (LANNELIA_Microrailsystem_M_Kurzx, jetzt in
    ''' Datenbank_LANNELIA_Schienentyp.dat); die Stückliste hat seine Endklemme 400215 aus der Klemmentabelle, 16 (vorher brach sie
    ''' an der Schiene Nothing ab, ModDatenbankLANNELIA.ber).
    ''' </summary>
    <Fact>
    Public Sub LANNELIA_Stueckliste_hat_ihre_Klemmen()
        LanneliaTest.ImRahmen(Of PVscout.BaseGestellsystem.LANNELIA)("LANNELIA", False, "M-1",
            Sub(d)
                Dim l_Zeilen = Stueckliste(d)
                Assert.Equal(4D, l_Zeilen("M-1"))
                Assert.Equal(16D, l_Zeilen("400215"))
            End Sub, AddressOf LanneliaTest.LeereLANNELIA)
    End Sub

    ''' <summary>
    ''' LANNELIA zweilagig auf dem Sparrendach von GestellsystemModulfeldTest (Sparren bei 20, 80, 140 cm; sein einlagiges System legt dort zwei
    ''' Schienen von 130 cm und vier Haken): unter den Modulschienen (kurze Microrail) liegen zwei Grundschienen (lange Microrail) auf den
    ''' Sparren bei 20 und 80 cm, so hoch wie das Modul; die vier Haken sitzen auf ihnen, die Modulschienen stehen um den Endklemmabstand
    ''' des zweilagigen Systems (3,3 cm) über.
    ''' </summary>
    <Fact>
    Public Sub LANNELIA_Zweilagig_legt_Grundschienen_auf_die_Sparren()
        Dim l_Vorher As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "CD1Test_" & Guid.NewGuid().ToString("N")))
            ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA().Clear()
            Dim l_Basis As New PVscout.BaseGestellsystem.LANNELIA()
            l_Basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, GestellsystemModulfeldTest.Modul(), 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False, New Global.LANNELIA.Artikel.Haken(), Nothing)
            Dim l_System = DirectCast(l_Basis.IGestellsystem, PVscout.Gestellsystem.LANNELIA.ZweilagigesKlemmsystem)
            l_System.ModulTraegerschienentyp = New Global.LANNELIA.Typ.Schienentyp(GestellsystemModulfeldTest.Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "LANNELIA_Microrailsystem_M_Kurzx", "Icon")
            l_System.GrundTraegerschienentyp = New Global.LANNELIA.Typ.Schienentyp(GestellsystemModulfeldTest.Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "LANNELIA_Microrailsystem_M_Lang", "Icon")
            Using l_Fenster As New Form()
                Dim l_Dach As Galnelio.Dachzeichnung.RoofElemente = Nothing
                Dim l_Bedarf = GestellsystemModulfeldTest.LegeGestell(l_Fenster, l_Basis, l_Dach)
                Dim l_Grund = l_Dach.ListeSchienen.FindAll(Function(r) r.ArtDerSchiene = Galnelio.Dachzeichnung.enumArtDerSchiene.Grundschiene)
                Assert.Equal({19.0F, 79.0F}, l_Grund.Select(Function(r) r.Left_cm).ToArray())
                Assert.All(l_Grund, Sub(r) Assert.Equal(New Drawing.SizeF(10, 60), r.RailSize))
                Dim l_Modulschienen = l_Dach.ListeSchienen.FindAll(Function(r) r.ArtDerSchiene <> Galnelio.Dachzeichnung.enumArtDerSchiene.Grundschiene)
                Assert.Equal({47.0F, 83.0F}, l_Modulschienen.Select(Function(r) r.Top_cm).ToArray())
                Assert.All(l_Modulschienen, Sub(r) Assert.Equal(130.6F, r.RailSize.Width, 3))
                Assert.Equal(4, l_Bedarf.AnzahlBefestigungsmittel_St)
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Vorher)
            ModDatenbankLANNELIA.getDatabaseKlemmenLANNELIA().Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Ein LANNELIA-Schienentyp mit zwei Profilarten, ohne Einrückung geschrieben und wieder gelesen, hat beide Arten
    ''' (vorher landete das zweite Read im Text der ersten Art, und die Liste blieb leer).
    ''' </summary>
    <Fact>
    Public Sub LANNELIA_Schienentyp_liest_Arten_ohne_Einrueckung()
        Dim l_Typ As New Global.LANNELIA.Typ.Schienentyp()
        l_Typ.Arten = New List(Of Galnelio.Typ.Profilart) From {Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Einlegeprofil}
        Dim l_Text As New IO.StringWriter()
        Using l_Writer = Xml.XmlWriter.Create(l_Text, New Xml.XmlWriterSettings With {.Indent = False})
            l_Writer.WriteStartElement("Schienentyp")
            l_Typ.WriteXml(l_Writer)
            l_Writer.WriteEndElement()
        End Using
        Dim l_Gelesen As New Global.LANNELIA.Typ.Schienentyp()
        Using l_Reader = Xml.XmlReader.Create(New IO.StringReader(l_Text.ToString()))
            l_Reader.MoveToContent()
            l_Gelesen.ReadXml(l_Reader)
        End Using
        Assert.Equal(l_Typ.Arten, l_Gelesen.Arten)
    End Sub

End Class
