Imports System.Linq
Imports Xunit
Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data

''' <summary>
''' Lanvotra: Maske, zweilagige Grundschienen, Stückliste.
''' </summary>
Public Class LanvotraTest
    ' Die Maske von Lanvotra im Auswahlrahmen (FrmGestellsystem, Ziegel-Satteldach 30°, wie HerstellertabellenTest):
    ' ihre Designer-Listen tragen die Namen des Codes; GestellsystemAufGUISchreiben füllt Systemtyp, Schienentypen (aus
    ' der mitgelieferten Datenbank_Lanvotra_Schienentyp.dat) und Klemmen; OK baut das gewählte System, das einlagige legt
    ' seine Schienen (wie VelterexTest: 4 Module, je Feld 2 Schienen).
    <Fact>
    Public Sub Lanvotra_Listen_gefuellt_OK_baut_das_gewaehlte_System()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.Lanvotra, UserGestellsystemLanvotra)("Lanvotra",
            Sub(b)
                Dim typ As Galnelio.IUserGestellsystemTyp = b
                Assert.Equal({PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_EINLAGIG, PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_ZWEILAGIG}, b.comboGestellsystemTyp.Items.Cast(Of Object)().ToArray())
                Assert.Equal({"Medium", "Strong"}, b.comboTraegerProfilArt.Items.OfType(Of Lanvotra.Typ.Schienentyp)().Select(Function(s) s.Bezeichnung).ToArray())
                Assert.NotEqual(-1, b.comboModulKlemmen.SelectedIndex)
                b.comboGestellsystemTyp.SelectedIndex = 1
                Assert.IsType(Of PVscout.Gestellsystem.Lanvotra.ZweilagigesKlemmsystem)(typ.erstelleGestellsystemVonGUI(True).IGestellsystem)
                b.comboGestellsystemTyp.SelectedIndex = 0
                Dim einlagig = typ.erstelleGestellsystemVonGUI(True)
                Assert.IsType(Of PVscout.Gestellsystem.Lanvotra.EinlagigesKlemmsystem)(einlagig.IGestellsystem)
                Assert.Equal(8, VelterexTest.Lege(einlagig).Count)
            End Sub,
            Sub() ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp().Clear())
    End Sub

    ''' <summary>
    ''' Auf Trapezblech bietet die Maske dazu die Planklemme und als Befestigung die sechs Befestigungselemente fürs
    ''' Trapezblech (sortiert, wie die Liste des Designers; nicht die leeren Einträge des Designers, an denen OK scheiterte); OK baut mit der Planklemme das Plan-System.
    ''' </summary>
    <Fact>
    Public Sub Lanvotra_auf_Trapezblech_Planklemme_mit_Befestigungselement()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.Lanvotra, UserGestellsystemLanvotra)("Lanvotra",
            Sub(b)
                Dim typ As Galnelio.IUserGestellsystemTyp = b
                ModPVscout.getAktuellesDach().Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
                typ.GestellsystemAufGUISchreiben(Nothing, 30, Galnelio.Typ.Dacheindeckung.TRAPEZBLECH)
                Assert.Contains(PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_PLAN, b.comboGestellsystemTyp.Items.Cast(Of PVscout.Gestellsystem.Gestellsystemtyp)())
                Assert.Equal(Lanvotra.Typ.BefestigungselementBfmTrapez.getBefestigungselementBfmTrapezeRahmenlos().OrderBy(Function(e) e.ToString()), b.comboHolzschraube.Items.Cast(Of Lanvotra.Typ.BefestigungselementBfmTrapez)())
                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANVOTRA_PLAN
                Assert.IsType(Of PVscout.Gestellsystem.Lanvotra.PlanKlemmsystem)(typ.erstelleGestellsystemVonGUI(True).IGestellsystem)
            End Sub,
            Sub() ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp().Clear())
    End Sub

    ' Hersteller im laufenden Programm (Rahmen FrmGestellsystem, Füllen der Dachzeichnung).

    ''' <summary>
    ''' Lanvotra zweilagig (wie GestellsystemModulfeldTest Lanvotra einlagig, Sparren bei 20, 80 und 140 cm): unter den beiden
    ''' Modulschienen liegen zwei Grundschienen auf den Sparren bei 20 und 80 cm, so hoch wie das Modul (35..95 cm); die vier
    ''' Haken sitzen auf ihnen.
    ''' </summary>
    <Fact>
    Public Sub Lanvotra_Zweilagig_legt_Grundschienen_auf_die_Sparren()
        Dim schiene As New Global.Lanvotra.Typ.Schienentyp(GestellsystemModulfeldTest.Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon")
        Dim basis As New PVscout.BaseGestellsystem.Lanvotra()
        basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, GestellsystemModulfeldTest.Modul(), 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False,
                                    New Global.Lanvotra.Artikel.Haken(), Nothing, False, schiene, schiene, False, Nothing, False)
        Using fenster As New Form()
            Dim dach As RoofElemente = Nothing
            Dim bedarf = GestellsystemModulfeldTest.LegeGestell(fenster, basis, dach)
            Dim grund = dach.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = enumArtDerSchiene.Grundschiene)
            Assert.Equal({19.0F, 79.0F}, grund.Select(Function(s) s.Left_cm).ToArray())
            Assert.All(grund, Sub(s) Assert.Equal(New SizeF(10, 60), s.RailSize))
            Assert.Equal(2, dach.ListeSchienen.Count - grund.Count)
            Assert.Equal(4, bedarf.AnzahlBefestigungsmittel_St)
        End Using
    End Sub

    ' Die Stücklisten der Hersteller mit verschalteten Modulen, wie WarenkorbTest die des
    ' herstellerneutralen Systems: der Bildschirm im Auswahlrahmen baut das System (OK), die Dachzeichnung legt es, die Seite
    ' Stückliste zeigt seine Artikel aus den mitgelieferten Tabellen (Datenbank_&lt;Hersteller&gt;_*.dat).

    ''' <summary>
    ''' Lanvotra einlagig auf dem Ziegeldach: die Hakenliste des Bildschirms bietet den Haken "Standard" (Datenbank_Lanvotra_Haken.dat), OK
    ''' baut das System mit ihm; die Stückliste hat die Rahmenschraube der Endklemmen (getSchraubeRahmenKlemmen: RT009351-1), je Endklemme
    ''' eine: 16 (vorher hatte sie keine Zeile des Gestells).
    ''' </summary>
    <Fact>
    Public Sub Lanvotra_Stueckliste_hat_die_Rahmenschrauben()
        LanneliaTest.ImRahmen(Of PVscout.BaseGestellsystem.Lanvotra)("Lanvotra", False, "M-1",
            Sub(d)
                Dim l_Zeilen = LanneliaTest.Stueckliste(d)
                Assert.Equal(16D, l_Zeilen("RT009351-1"))
                Assert.Equal("Standard", DirectCast(ModPVscout.getAktuellesDach().BaseGestellsystem, PVscout.BaseGestellsystem.Lanvotra).Dachhaken.Artikelnummer)
            End Sub,
            Sub()
                ModDatenbankLanvotra.getDatabase_LanvotraSchienentyp().Clear()
                ModDatenbankLanvotra.getDatabaseHakenLanvotra().Clear()
                ModDatenbankLanvotra.getDatabaseSchraubenLanvotra().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' Das Befestigungselement fürs Trapezblech aus eingerücktem XML, wie XmlSerializer das Projekt schreibt: beide Kinder
    ''' gelesen, der Leser danach hinter dem Element (vorher lief die Schleife am Leerraum nicht an und blieb im Element).
    ''' </summary>
    <Fact>
    Public Sub Lanvotra_Befestigungselement_Trapez_liest_sich_aus_eingeruecktem_XML()
        Dim l_Reader = System.Xml.XmlReader.Create(New IO.StringReader("<Gestell>" & vbLf & "  <BefestigungselementBfmTrapez>" & vbLf &
            "    <TextKey>TEXT_NIETE_2</TextKey>" & vbLf & "    <Artikelnummer>A-1</Artikelnummer>" & vbLf & "  </BefestigungselementBfmTrapez>" & vbLf &
            "  <Danach />" & vbLf & "</Gestell>"))
        l_Reader.ReadStartElement("Gestell")
        l_Reader.MoveToContent()
        Dim l_Bfm As New Lanvotra.Typ.BefestigungselementBfmTrapez()
        l_Bfm.ReadXml(l_Reader)
        Assert.Equal("TEXT_NIETE_2", l_Bfm.TextKey)
        Assert.Equal("A-1", l_Bfm.Artikelnummer)
        l_Reader.MoveToContent()
        Assert.Equal("Danach", l_Reader.LocalName)
    End Sub

End Class
