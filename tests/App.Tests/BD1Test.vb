Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

''' <summary>
''' Issue 16, wave 17: Hersteller der Gruppe C im laufenden Programm (Rahmen FrmGestellsystem, Füllen der Dachzeichnung).
''' </summary>
Public Class BD1Test

    ''' <summary>
    ''' IXRATEC: die Klemmenliste des Bildschirms (comboModulKlemmen) steht auf dem Platz des Designers, unten in der Gruppe; sie
    ''' bietet bei unbekanntem Modulrahmen die vier Klemmsysteme, und die eloxierte Klemme gewählt baut OK das System mit
    ''' eloxierten Klemmen (erstelleGestellsystemVonGUI: Druck Setup), die Pressklemme ohne.
    ''' </summary>
    <Fact>
    Public Sub IXRATEC_Klemmenwahl_bestimmt_die_eloxierten_Klemmen()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.IXRATEC, UserGestellsystemIXRATEC)("IXRATEC",
            Sub(b)
                Dim typ As Galnelio.IUserGestellsystemTyp = b
                Assert.Same(b.GroupBoxGestellsystem, b.comboModulKlemmen.Parent)
                Assert.Equal(IXRATEC.Typ.Klemmsystem.getKlemmsysteme().Length, b.comboModulKlemmen.Items.Count)
                b.comboModulKlemmen.SelectedItem = IXRATEC.Typ.Klemmsystem.ALUMINIUM_ELOXIERT
                Assert.True(DirectCast(typ.erstelleGestellsystemVonGUI(True).IGestellsystem, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).EloxierteKlemmenVerwenden)
                b.comboModulKlemmen.SelectedItem = IXRATEC.Typ.Klemmsystem.ALUMINIUM
                Assert.False(DirectCast(typ.erstelleGestellsystemVonGUI(True).IGestellsystem, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).EloxierteKlemmenVerwenden)
            End Sub,
            Sub()
            End Sub)
    End Sub

    ''' <summary>
    ''' SelraRio Miralux 3 (Ost-West), wie sein Bildschirm es erzeugt, mit der Stütze 386272 (Raster 2300 mm von Reihe zu
    ''' Reihe): das Füllen des Dachs (Kontextmenü, AddModulVollItem) überlässt die Platzierung dem System, das eine Einheit
    ''' aus zwei Modulen legt, nach Osten (270°) und Westen (90°) geneigt, je 386 mm breit (400 mm bei 15°), 120 mm
    ''' auseinander. Das Flachdach ist 1,8 m x 1,1 m: das System prüft jede Einheit an Regionen in mm, und libgdiplus
    ''' weist größere Regionen ab (OutOfMemory in Region.Intersect), dann legt es nichts. Das Dach ist das aktuelle des Projekts,
    ''' wie im Programm (mit dem aktuellen Dach eines anderen Tests legte es nichts).
    ''' </summary>
    <Fact>
    Public Sub SelraRio_Fuellen_legt_eine_Ost_West_Einheit()
        Dim modul As New Galnelio.Artikel.PVModul With {.Artikelnummer = "210 Si-15/Q", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
        Dim basis As New PVscout.BaseGestellsystem.SelraRio()
        basis.erzeugeIGestellsystem(SelraRio.Typ.Gestellsystem.AUFSTAENDERUNG_MIRALUX3_OST_WEST, modul, 0.5D, 0.85D, 0D, 15)
        DirectCast(basis.IGestellsystem, PVscout.Gestellsystem.SelraRio.Miralux3AufstaenderungOstWest).Stuetze = ModDatenbankSelraRio.erzeugestuetze().First(Function(s) s.Artikelnummer = "386272")
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
          Using fenster As New Form()
            Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Daecherliste.Add(daten)
            ModPVscout.setzeSelektiertesDachID(daten.ID)
            daten.Dachart = Galnelio.Typ.Dachart.FLACHDACH
            daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG
            daten.PVModul = modul
            daten.BaseGestellsystem = basis
            daten.Gestellsystem = basis.IGestellsystem
            daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(1800, 0)),
                New RoofPoint(2, "", New PointF(1800, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
            Dim dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            dach.setDaten(daten)
            dach.importDatenAusDatenDachzeichnung(daten)
            dach.SizeInCM = New Size(180, 110)
            dach.UpdateFactor(New Size(190, 120), 10)
            dach.UpdateModul(modul, False)
            Dim elemente As RoofElemente = dach.RoofElemente
            GetType(RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(elemente, New Object() {Nothing, EventArgs.Empty})

            Assert.Equal(1, elemente.PvGeneratorEinheiten.Count)
            Assert.Equal({270, 90}, elemente.ListePVModule.Select(Function(m) CInt(m.Ausrichtung_Grad)).ToArray())
            Assert.Equal({0, 506}, elemente.ListePVModule.Select(Function(m) m.locationInMM.X).ToArray())
            Assert.All(elemente.ListePVModule, Sub(m) Assert.Equal(New Size(386, 600), m.sizeInMM))
          End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
        End Try
    End Sub

    ''' <summary>
    ''' Lanvotra zweilagig (wie HerstellerGruppeBCTest Lanvotra einlagig, Sparren bei 20, 80 und 140 cm): unter den beiden
    ''' Modulschienen liegen zwei Grundschienen auf den Sparren bei 20 und 80 cm, so hoch wie das Modul (35..95 cm); die vier
    ''' Haken sitzen auf ihnen.
    ''' </summary>
    <Fact>
    Public Sub Lanvotra_Zweilagig_legt_Grundschienen_auf_die_Sparren()
        Dim schiene As New Global.Lanvotra.Typ.Schienentyp(HerstellerGruppeBCTest.Tabelle(), New List(Of Galnelio.Typ.Profilart), Nothing, False, "Standard", "Icon")
        Dim basis As New PVscout.BaseGestellsystem.Lanvotra()
        basis.erzeugeIGestellsystem(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem, HerstellerGruppeBCTest.Modul(), 0.5D, 0.85D, 30D, Galnelio.Typ.Dachkonstruktion.SPARRENDACH, False,
                                    New Global.Lanvotra.Artikel.Haken(), Nothing, False, schiene, schiene, False, Nothing, False)
        Using fenster As New Form()
            Dim dach As RoofElemente = Nothing
            Dim bedarf = HerstellerGruppeBCTest.LegeGestell(fenster, basis, dach)
            Dim grund = dach.ListeSchienen.FindAll(Function(s) s.ArtDerSchiene = enumArtDerSchiene.Grundschiene)
            Assert.Equal({19.0F, 79.0F}, grund.Select(Function(s) s.Left_cm).ToArray())
            Assert.All(grund, Sub(s) Assert.Equal(New SizeF(10, 60), s.RailSize))
            Assert.Equal(2, dach.ListeSchienen.Count - grund.Count)
            Assert.Equal(4, bedarf.AnzahlBefestigungsmittel_St)
        End Using
    End Sub

End Class
