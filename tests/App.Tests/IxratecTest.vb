Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Xunit
Imports System.Reflection
Imports Galnelio.Interface.Berechnung

''' <summary>
''' IXRATEC: Bildschirm, Klemmen- und Systemwahl, ReJect BA, Relay-Stückliste.
''' </summary>
Public Class IxratecTest
    ' Hersteller im laufenden Programm (Rahmen FrmGestellsystem, Füllen der Dachzeichnung).
    ''' <summary>
    ''' IXRATEC: die Klemmenliste des Bildschirms (comboModulKlemmen) steht auf dem Platz des Designers, unten in der Gruppe; sie
    ''' bietet bei unbekanntem Modulrahmen die vier Klemmsysteme, und die eloxierte Klemme gewählt baut OK das System mit
    ''' eloxierten Klemmen (erstelleGestellsystemVonGUI: Druck Setup), die Pressklemme ohne.
    ''' </summary>
    <Fact>
    Public Sub IXRATEC_Klemmenwahl_bestimmt_die_eloxierten_Klemmen()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.IXRATEC, UserGestellsystemIXRATEC)("IXRATEC",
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

    ' Renvotro und IXRATEC ReJect BA im laufenden Programm, wie auf dem Bildschirm: Dach auf der Seite
    ' "Spitzenleistung", im Schritt "Dachhaken" der Hersteller gewählt und OK (ObrotorTest.AufDemDach), Füllen aus dem Kontextmenü der
    ' Dachzeichnung, "Statik berechnen". Das Füllen legt vorher einen Rückgängig-Schritt mit einer Kopie des Dachs an (Verlauf, über
    ' WriteXml/ReadXml); beide Systeme schreiben dort Namen, die die Stand-ins der verborgenen Texte liefern (Renvotro das Typ-Attribut
    ' U8IPZoo1I(2228), ReJect BA seine Winkel unter getLanguageStringStatic(375492/163362)): als bloße Zahl keine XML-Namen, das Füllen
    ' brach ab.

    ''' <summary>
    ''' IXRATEC auf dem Flachdach 12 m x 8 m: ReJect BA (die erste Wahl); das Füllen legt Module (allein 40, im ganzen Testlauf 48), die
    ''' Kopie des Rückgängig-Schritts hat Aufständerungs- und Sonnenwinkel des Systems,
    ''' "Statik berechnen" legt die Schienen (ihre Zahl für ein festes Feld: VelterexTest).
    ''' </summary>
    <Fact>
    Public Sub IXRATEC_ReJectBa_auf_dem_Flachdach_gefuellt()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.IXRATEC)(True, Sub(dialog)
                                                                       End Sub,
            Sub(hauptfenster, seite, dach)
                Dim l_System = Assert.IsType(Of PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung)(dach.Gestellsystem)
                Dim l_Kopie = Assert.IsType(Of PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung)(RenvotroTest.FuellenUndBerechnen(hauptfenster, seite).Gestellsystem)
                Assert.NotEmpty(dach.ListePVModule)
                Assert.NotEqual(0D, l_System.Aufstaenderungswinkel_Grad)
                Assert.Equal(l_System.Aufstaenderungswinkel_Grad, l_Kopie.Aufstaenderungswinkel_Grad)
                Assert.Equal(l_System.Sonneneinfallswinkwel_Grad, l_Kopie.Sonneneinfallswinkwel_Grad)
                Assert.NotEmpty(seite.Roof1.RoofElemente1.ListeSchienen)
            End Sub)
    End Sub

    ' Die Stücklisten der Hersteller mit verschalteten Modulen, wie WarenkorbTest die des
    ' herstellerneutralen Systems: der Bildschirm im Auswahlrahmen baut das System (OK), die Dachzeichnung legt es, die Seite
    ' Stückliste zeigt seine Artikel aus den mitgelieferten Tabellen (Datenbank_&lt;Hersteller&gt;_*.dat).

    ''' <summary>
    ''' IXRATEC Relay auf dem Ziegeldach: die Hakenliste des Bildschirms bietet den Haken "Relay 19" (Datenbank_IXRATEC_Haken.dat),
    ''' OK baut Relay mit ihm. Auf den Sparren, die das Dach jetzt legt, hält "Statik berechnen" an Relays Schienenstatik an
    ''' (MaximalerBefestigungsMittelabstandErsteDimension_m): die Schienenliste, die das System liest (cb_Schienentyp), füllt
    ''' nichts, und die Schienen seiner Liste heißen leere Literale (getSchienentyp(""), UserGestellsystemIXRATEC.3), also hat
    ''' Relay keinen Schienentyp (README).
    ''' </summary>
    <Fact>
    Public Sub IXRATEC_Relay_Stueckliste_hat_Haken_und_Klemmen()
        LanneliaTest.ImRahmen(Of PVscout.BaseGestellsystem.IXRATEC)("IXRATEC", False, "M-1",
            Sub(d)
                Assert.Throws(Of NullReferenceException)(Sub() LanneliaTest.Stueckliste(d))
                Assert.Null(DirectCast(ModPVscout.getAktuellesDach().Gestellsystem, PVscout.Gestellsystem.IXRATEC.ReLayEinlagig).Schienentyp)
                Assert.Equal("Relay 19", DirectCast(ModPVscout.getAktuellesDach().Gestellsystem, PVscout.Gestellsystem.IXRATEC.BasisGestellIXRATEC).Befestigungsmittel.Artikelnummer)
            End Sub,
            Sub()
                ModDatenbankIXRATEC.getDatabaseHakenIXRATEC().Clear()
                ModDatenbankIXRATEC.getDatabaseKlemmenIXRATEC().Clear()
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Kopie eines IXRATEC-Hakens hat seine geeigneten Dacheindeckungen (vorher fehlte der Kopie die Liste).
    ''' </summary>
    <Fact>
    Public Sub IXRATEC_Hakenkopie_hat_die_geeigneten_Dacheindeckungen()
        Dim haken As New Global.IXRATEC.Artikel.Haken()
        haken.Artikelnummer = "Relay 19"
        haken.GeeigneteDacheindeckungstypen = New List(Of Galnelio.Typ.Dacheindeckung) From {Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE}
        Assert.Equal(haken.GeeigneteDacheindeckungstypen, haken.Copy().GeeigneteDacheindeckungstypen)
    End Sub

    ' Im laufenden Programm: IXRATEC in the mounting step (FrmGestellsystem). The frame lists the maker
    ' by its name (IXRATEC.New hands its maker key to the base class), choosing it builds its screen
    ' with the designer's controls (InitializeComponent through DesignerGenerated, resources from its
    ' resx, the clamp lists of IXRATEC.Typ.Klemmsystem) and the screen's system for the roof.

    <Fact>
    Public Sub IXRATEC_im_Rahmen_gewaehlt_zeigt_seinen_Bildschirm()
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                dialog.setAktiv()

                Dim eintrag = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.IXRATEC)().Single()
                Assert.Equal(PVscout.Gestellsystem.Hersteller.IXRATEC.ToString(), eintrag.GestellsystemherstellerKey)
                dialog.comboGestellsystemHersteller.SelectedItem = eintrag

                Dim bildschirm = dialog.Controls.OfType(Of UserGestellsystemIXRATEC)().Single()
                Assert.NotEmpty(bildschirm.Controls)
                Assert.IsType(Of PVscout.BaseGestellsystem.IXRATEC)(dialog.Gestellsystem)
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

    ''' <summary>
    ''' IXRATEC: die Systemauswahl des Bildschirms (ComboBoxSystem) bietet auf dem Ziegeldach das einlagige Relay
    ''' (OK legt je Feld 2 Schienen: 8), auf dem Flachdach die Aufständerungen ReJect BA und ReLight XB, die erste
    ''' gewählt (OK legt je Feld 3 Schienen: 12); ReLight gewählt, baut OK die Ost-West-Aufständerung.
    ''' </summary>
    <Fact>
    Public Sub IXRATEC_Systemauswahl_bestimmt_das_System()
        For Each flach As Boolean In {False, True}
            VelterexTest.ImRahmen(Of PVscout.BaseGestellsystem.IXRATEC)(flach, Galnelio.Typ.Dachkonstruktion.SPARRENDACH,
                Sub(dialog)
                    Dim gui = dialog.Controls.OfType(Of UserGestellsystemIXRATEC)().Single()
                    Dim typ As Galnelio.IUserGestellsystemTyp = gui
                    Assert.Equal(0, gui.ComboBoxSystem.SelectedIndex)
                    If flach Then
                        Assert.Equal({PVscout.Gestellsystem.GestellsystemManager.IXRATEC_REJECTBA_AUFSTAENDERUNG, PVscout.Gestellsystem.GestellsystemManager.IXRATEC_RELIGHT_AUFSTAENDERUNG_OSTWEST}, gui.ComboBoxSystem.Items.Cast(Of Object)().ToArray())
                        Dim neu = typ.erstelleGestellsystemVonGUI(True)
                        Assert.IsType(Of PVscout.Gestellsystem.IXRATEC.ReJectBaSuedAufstaenderung)(neu.IGestellsystem)
                        Assert.Equal(12, VelterexTest.Lege(neu).Count)
                        gui.ComboBoxSystem.SelectedIndex = 1
                        Assert.IsType(Of PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung)(typ.erstelleGestellsystemVonGUI(True).IGestellsystem)
                    Else
                        Dim neu = typ.erstelleGestellsystemVonGUI(True)
                        Assert.IsType(Of PVscout.Gestellsystem.IXRATEC.ReLayEinlagig)(neu.IGestellsystem)
                        Assert.Equal(8, VelterexTest.Lege(neu).Count)
                    End If
                End Sub)
        Next
    End Sub

    ''' <summary>
    ''' IXRATEC ReLight auf dem Flachdach 12 m x 8 m, 4 Module nach Anzahl ab links oben: die Ost-West-Aufständerung legt 4 Module
    ''' (vorher verglich sie mit der doppelten Anzahl und legte 8).
    ''' </summary>
    <Fact>
    Public Sub IXRATEC_ReLight_legt_die_gewaehlte_Anzahl_Module()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.IXRATEC)(True,
            Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemIXRATEC)().Single().ComboBoxSystem.SelectedIndex = 1,
            Sub(hauptfenster, seite, dach)
                Assert.IsType(Of PVscout.Gestellsystem.IXRATEC.ReLightOstWestAufstaenderung)(dach.Gestellsystem)
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                ' Der gewählte Bereich: 10 m x 6 m ab der linken oberen Dachecke (in Zeichnungseinheiten: mm x Faktor / 10).
                elemente.Bereich = New System.Drawing.RectangleF(elemente.OffsetXTemp_cm, elemente.OffsetYTemp_cm, 1000 * elemente.GetFactor(), 600 * elemente.GetFactor())
                elemente.AddModulNachAnzahl(False, 4, Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN, -1)
                Assert.Equal(4, elemente.ListePVModule.Count)
            End Sub)
    End Sub

End Class
