Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Obrotor: Mach 1 auf dem Flachdach, Trapez-Befestiger, Sonneneinfallswinkel.
''' </summary>
Public Class ObrotorTest
    ' Die Bildschirme von MiveTro und Obrotor im Auswahlrahmen (FrmGestellsystem), gewählt wie
    ' ElmeniaTest es tut. Ihre Designer legten Platzhalter, der Code füllte eigene, nie platzierte Listen:
    ' jetzt sind es dieselben Steuerelemente auf dem Bildschirm, und was dort gewählt ist, baut das System.
    ''' <summary>
    ''' Obrotor auf dem Trapezblech-Satteldach: Typ- und Befestigerliste sind die platzierten, gefüllt (die Typen mit
    ''' den Trapez-Systemen dieses Dachs, die Befestiger von initBautenschutz, das nichts aufrief); Trapez LL und der dort
    ''' gewählte Befestiger sind die des gebauten Trapez-Systems, und sein Modulfeld weist ihn auf 0,75 mm Blech nach.
    ''' </summary>
    <Fact>
    Public Sub Obrotor_Trapez_Bildschirm_zeigt_und_nimmt_seinen_Befestiger()
        MiveTroTest.MitBildschirm(Of PVscout.BaseGestellsystem.Obrotor, UserGestellsystemObrotor)(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.TRAPEZBLECH,
            Sub(b)
                MiveTroTest.LiegtAuf(b, b.comboGestellsystemTyp)
                MiveTroTest.LiegtAuf(b, b.comboBautenschutz)
                Assert.Contains(PVscout.Gestellsystem.GestellsystemManager.OBROTOR_TRAPEZ_HF, b.comboGestellsystemTyp.Items.OfType(Of PVscout.Gestellsystem.Gestellsystemtyp)())
                Assert.NotEmpty(b.comboBautenschutz.Items.OfType(Of Obrotor.Typ.BefestigungselementBfmTrapez)())

                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.OBROTOR_TRAPEZ_HF
                b.comboBautenschutz.SelectedIndex = b.comboBautenschutz.Items.Count - 1
                Dim gestell = Assert.IsType(Of PVscout.BaseGestellsystem.Obrotor)(b.erstelleGestellsystemVonGUI(True))
                Assert.IsType(Of PVscout.Gestellsystem.Obrotor.Trapez)(gestell.IGestellsystem)
                Assert.Same(b.comboBautenschutz.SelectedItem, gestell.Befestiger)
                Dim dach = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
                dach.Gestellsystem = gestell.IGestellsystem
                dach.BaseGestellsystem = gestell
                Assert.True(PVscout.BaseGestellsystem.Obrotor.Trapez_NachweisBefestigerErfuellt(dach))
            End Sub)
    End Sub

    ' Obrotor Mach 1 auf dem Flachdach im laufenden Programm, wie auf dem Bildschirm gesehen.

    ''' <summary>
    ''' Auf "Spitzenleistung" Flach mit a = 12 m, b = 8 m (die 15 m x 15 m der Vorgabe sind Monos Regionen zu groß), ein Modul der Datenbank auf dem Dach,
    ''' der Schritt "Dachhaken" (FrmGestellsystem, wie UserSubNavItem.SetActive ihn öffnet) mit Obrotor und OK: das Dach
    ''' trägt die Mach1-Aufständerung; das Füllen des Kontextmenüs legt Module, "Statik berechnen" ihre Schienen.
    ''' </summary>
    <Fact>
    Public Sub Obrotor_Mach1_auf_dem_Flachdach_gefuellt_und_berechnet()
        AufDemDach(Of PVscout.BaseGestellsystem.Obrotor)(True,
            Sub(dialog) Assert.Equal(PVscout.Gestellsystem.GestellsystemManager.OBROTOR_MACH1_AUFSTAENDERUNG, dialog.Controls.OfType(Of UserGestellsystemObrotor)().Single().comboGestellsystemTyp.SelectedItem),
            Sub(hauptfenster, seite, daten)
                Assert.IsType(Of PVscout.Gestellsystem.Obrotor.Mach1SuedAufstaenderung)(daten.Gestellsystem)

                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(elemente, New Object() {Nothing, EventArgs.Empty})
                Assert.NotEmpty(elemente.ListePVModule)
                Assert.Empty(elemente.ListeSchienen)

                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Assert.NotEmpty(elemente.ListeSchienen)
            End Sub)
    End Sub

    ''' <summary>
    ''' Das Flachdach der Seite "Spitzenleistung" (a = 12 m, b = 8 m) oder ihr Pultdach (p_Flachdach False, Vorgabemaße) mit dem
    ''' 400-W-Modul der Datenbank, im Schritt "Dachhaken"
    ''' (FrmGestellsystem, wie UserSubNavItem.SetActive ihn öffnet) der Hersteller T gewählt, p_Pruefe sieht den Rahmen, dann OK;
    ''' p_Danach bekommt Hauptfenster, Dachzeichnung und Dach; p_Generator setzt vorher auf der Seite "Spitzenleistung" weitere Eingaben.
    ''' </summary>
    Friend Shared Sub AufDemDach(Of T As PVscout.Dachzeichnung.BaseGestellsystem)(ByVal p_Flachdach As Boolean, ByVal p_Pruefe As Action(Of FrmGestellsystem),
            ByVal p_Danach As Action(Of FrmMain, GUI.PVGenerator.UserDachZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung),
            Optional ByVal p_Generator As Action(Of UserGeneratorDaten) = Nothing)
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.Show()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    generator.setAktiv()
                    If p_Flachdach Then
                        generator.rbpFlachdach.Checked = True
                        generator.NumericUpDownDachlaenge.Value = 12
                        generator.NumericUpDownDachbreite.Value = 8
                    Else
                        generator.rbpPultdach.Checked = True
                    End If
                    If p_Generator IsNot Nothing Then p_Generator(generator)
                    generator.setDeaktiv()
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                    Dim daten = CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung)
                    daten.PVModul = module_.Find(Function(m) m.Pmpp_W = 400)
                    seite.Roof1.UpdateModul(daten.PVModul, False)

                    Dim dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                    ModPVscout.addHandlerToWindowsForm(dialog)
                    dialog.setAktiv()
                    dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of T)().Single()
                    p_Pruefe(dialog)
                    GetType(FrmGestellsystem).GetMethod("buFrmBaseOk_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dialog, New Object() {Nothing, EventArgs.Empty})
                    ModPVscout.removeHandlerToWindowsForm(dialog)
                    dialog.Dispose()
                    p_Danach(hauptfenster, seite, daten)
                End Using
            Finally
                gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
            End Try
        End Using
    End Sub

    ' Die Hersteller im Auswahlrahmen (FrmGestellsystem), wie das Programm ihn öffnet.

    ''' <summary>
    ''' Obrotor Mach 1 auf dem Flachdach: der Sonneneinfallswinkel des Rahmens, den der Bildschirm als den des Systems
    ''' zeigt, ist der der gebauten Aufständerung, und mit ihm hat die Reihe Abstand (mit 0° gab ihre Formel keinen
    ''' Reihenabstand, nur die festen 8,4 cm).
    ''' </summary>
    <Fact>
    Public Sub Obrotor_Mach1_nimmt_den_Sonneneinfallswinkel_des_Rahmens()
        MiveTroTest.MitBildschirm(Of PVscout.BaseGestellsystem.Obrotor, UserGestellsystemObrotor)(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.FOLIE,
            Sub(b)
                CType(b.ParentForm, FrmGestellsystem).numSonnenEinfallwinkel_grad.Value = 20D
                Dim gestell = CType(b.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.Obrotor)
                Dim mach1 = Assert.IsType(Of PVscout.Gestellsystem.Obrotor.Mach1SuedAufstaenderung)(gestell.IGestellsystem)
                Assert.Equal(20, mach1.Sonneneinfallswinkwel_Grad)
                Assert.True(mach1.VertikalAbstand_m(False) > 0.084D)
            End Sub)
    End Sub

    ' Hersteller, die der Auswahlrahmen (FrmGestellsystem) anbietet, gewählt wie der Handler
    ' comboGestellsystemHersteller_SelectedIndexChanged es tut: ihr Bildschirm entsteht, baut ihr
    ' System (dialog.Gestellsystem), und dessen Modulfelder legen es in die Dachzeichnung
    ' (GestellsystemHerstellerTest.Lege: 4 Module Kante an Kante, 4 Felder).

    Private Shared Function WaehleImRahmen(Of T As PVscout.Dachzeichnung.BaseGestellsystem)(ByVal p_Flachdach As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem
        Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
        dach.Dachart = If(p_Flachdach, Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dachart.SATTELDACH)
        dach.Dacheindeckung = If(p_Flachdach, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)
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
            Dim gewaehlt = Assert.IsType(Of T)(dialog.Gestellsystem)
            ' Lege legt sein eigenes Dach an
            ModPVscout.g_projekt.Daecherliste.Remove(dach)
            Return gewaehlt
        End Using
    End Function

    Private Shared Sub MitProjekt(ByVal p_Aktion As Action)
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            p_Aktion()
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

    <Fact>
    Public Sub Obrotor_aus_dem_Rahmen_legt_Schienen_auf_dem_Flachdach()
        MitProjekt(Sub()
                       Dim gewaehlt = WaehleImRahmen(Of PVscout.BaseGestellsystem.Obrotor)(True)
                       Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
                       ' die Mach1-Aufständerung legt je Modulfeld 4 Schienen: 4 Felder, 16 Schienen
                       Assert.Equal(16, GestellsystemHerstellerTest.Lege(gewaehlt, bedarf, True).Count)
                   End Sub)
    End Sub

    ' MiveTro im Auswahlrahmen (FrmGestellsystem) gewählt wie sein Auswahl-Handler es tut, gelegt wie
    ' GestellsystemHerstellerTest.Lege (4 Module Kante an Kante, 4 Felder); der Befestiger-Nachweis des
    ' Obrotor-Trapez-Systems.

    ''' <summary>
    ''' Obrotor auf einem Schrägdach mit Trapezblech ist das Trapez-System mit Nieten
    ''' (GestellsystemManager.erzeugeGestellsystem). Sein Modulfeld legt Schienen erst nach dem Nachweis der
    ''' Befestiger (Obrotor.Trapez_NachweisBefestigerErfuellt): er liest das Obrotor-System des Dachs (es stand
    ''' unter dem Namen des gelegten IGestellsystem: NullReference) und die zulässige Ankerlast des Trapezblechs
    ''' aus dessen Dicke (Blech, wie das Modulfeld Trapez es baut; gelesen wurde ein Wert, den nichts setzt: 0 N).
    ''' Ohne Wind (manuelle Lasten, 0 m/s) hebt nichts ab: 0,75 mm Stahl hält (1710 N je Niet), ein Blech
    ''' ohne Tabellenwert (0,4 mm) nicht. Die Abhebelast liest den Wind wie der Rahmen das System baut (Konverter).
    ''' </summary>
    <Fact>
    Public Sub Obrotor_Trapez_weist_die_Befestiger_nach_der_Blechdicke_nach()
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.LasteingabeManuell = True
            ModPVscout.g_projekt.Windgeschwindigkeit_Manuell = 0D
            ModPVscout.g_projekt.SchneelastAmBoden_Manuell = 0.85D
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            Dim args As Object() = {New PVscout.BaseGestellsystem.Obrotor(), dach}
            dach.Gestellsystem = GetType(PVscout.Gestellsystem.GestellsystemManager).GetMethod("erzeugeGestellsystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, args)
            dach.BaseGestellsystem = CType(args(0), PVscout.Dachzeichnung.BaseGestellsystem)
            Assert.IsType(Of PVscout.Gestellsystem.Obrotor.Trapez)(dach.Gestellsystem)

            dach.Blechdicke_mm = 0.75D
            Assert.True(PVscout.BaseGestellsystem.Obrotor.Trapez_NachweisBefestigerErfuellt(dach))
            dach.Blechdicke_mm = 0.4D
            Assert.False(PVscout.BaseGestellsystem.Obrotor.Trapez_NachweisBefestigerErfuellt(dach))

            ' ohne manuelle Lasten die des Standorts und des aktuellen Dachs (die nicht eingegebene manuelle
            ' Windgeschwindigkeit, Decimal.MinValue, lief über)
            ModPVscout.g_projekt.LasteingabeManuell = False
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
            ModPVscout.g_projekt.Windgeschwindigkeit_Manuell = Decimal.MinValue
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            PVscout.BaseGestellsystem.Obrotor.Trapez_NachweisBefestigerErfuellt(dach)
        Finally
            ModPVscout.g_projekt = vorherProjekt
        End Try
    End Sub

    ''' <summary>
    ''' Dasselbe Trapez-System mit einem Modul von 2 m² bei 40 m/s Wind (manuelle Lasten) auf 0,63 mm Stahl: je Niet hebt
    ''' das Modul rund 1,72 kN ab, die Niete hält 1,45 kN, der Nachweis der Befestiger ist nicht erfüllt (Abhebung und
    ''' Ankerlast sind beide negativ, die Niete hält weniger als die Abhebung).
    ''' </summary>
    <Fact>
    Public Sub Obrotor_Trapez_Befestiger_halten_die_Abhebung_nicht()
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.LasteingabeManuell = True
            ModPVscout.g_projekt.Windgeschwindigkeit_Manuell = 40D
            ModPVscout.g_projekt.SchneelastAmBoden_Manuell = 0.85D
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 2000D, .Breite_mm = 1000D, .Dicke_mm = 35D, .Gewicht_Kg = 20D}
            Dim args As Object() = {New PVscout.BaseGestellsystem.Obrotor(), dach}
            dach.Gestellsystem = GetType(PVscout.Gestellsystem.GestellsystemManager).GetMethod("erzeugeGestellsystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).Invoke(Nothing, args)
            dach.BaseGestellsystem = CType(args(0), PVscout.Dachzeichnung.BaseGestellsystem)
            dach.Blechdicke_mm = 0.63D
            Assert.False(PVscout.BaseGestellsystem.Obrotor.Trapez_NachweisBefestigerErfuellt(dach))
        Finally
            ModPVscout.g_projekt = vorherProjekt
        End Try
    End Sub

    ''' <summary>
    ''' Die zulässige Ankerlast eines 0,5 mm Aluminium165-Trapezblechs mit selbstschneidender Schraube ist die der
    ''' Tabelle, -510 N (vorher -510000 N: nur diese Zeile nahm den Tabellenwert mal 1000).
    ''' </summary>
    <Fact>
    Public Sub Obrotor_Aluminiumblech_mit_Schraube_hat_die_Ankerlast_der_Tabelle()
        Dim l_Blech As New Zaltanex.Typ.Blech(0.5, Zaltanex.Typ.Blechart.Aluminium165)
        Assert.Equal(-510.0, l_Blech.getZulaessigeAnkerbelastung_N(Obrotor.Typ.BefestigungselementBfmTrapez.SELBSTSCHNEIDENDESCHRAUBE))
    End Sub

    ''' <summary>
    ''' Die Profilarten eines Schienentyps aus XML ohne Leerraum zwischen den Tags (wie die binäre Form ihn nicht hat):
    ''' beide Arten (vorher übersprang das zweite Read das erste Art-Element, die Liste blieb leer).
    ''' </summary>
    <Fact>
    Public Sub Obrotor_Schienentyp_liest_die_Arten_ohne_Leerraum()
        Dim l_Typ As New Obrotor.Typ.Schienentyp()
        Dim l_Reader = System.Xml.XmlReader.Create(New IO.StringReader("<Schienentyp><Arten><Art>Basisprofil</Art><Art>Einlegeprofil</Art></Arten></Schienentyp>"))
        l_Reader.MoveToContent()
        l_Typ.ReadXml(l_Reader)
        Assert.Equal({Galnelio.Typ.Profilart.Basisprofil, Galnelio.Typ.Profilart.Einlegeprofil}, l_Typ.Arten.ToArray())
    End Sub

    ''' <summary>
    ''' Obrotor Mach 1 Fast West auf dem Flachdach 12 m x 8 m, ein Feld von 2 Spalten und 2 Reihen ab links oben: die Aufständerung
    ''' legt 4 Module in 2 Spalten und 2 Reihen (vorher lief die Schleife bis einschließlich Spalten und Reihen und legte 12).
    ''' </summary>
    <Fact>
    Public Sub Obrotor_Mach1FastWest_Feld_hat_die_gewaehlten_Spalten_und_Reihen()
        AufDemDach(Of PVscout.BaseGestellsystem.Obrotor)(True,
            Sub(dialog) dialog.Controls.OfType(Of UserGestellsystemObrotor)().Single().comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.OBROTOR_MACH1FASTWEST_AUFSTAENDERUNG_OSTWEST,
            Sub(hauptfenster, seite, daten)
                Assert.IsType(Of PVscout.Gestellsystem.Obrotor.Mach1FastWestAufstaenderungOstWest)(daten.Gestellsystem)
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                elemente.AddModulNachDimension(False, 2, 2, Galnelio.Dachzeichnung.Typ.StartPosition.LINKSOBEN, -1, True)
                Assert.Equal(4, elemente.ListePVModule.Count)
                Assert.Equal(2, elemente.ListePVModule.Select(Function(m) m.Left_cm).Distinct().Count())
                Assert.Equal(2, elemente.ListePVModule.Select(Function(m) m.Top_cm).Distinct().Count())
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Kopie einer Obrotor-Ballastierung hat die vier verteilten Ballastwerte (vorher fielen sie in der Kopie auf Double.MinValue zurück).
    ''' </summary>
    <Fact>
    Public Sub Obrotor_Ballastierungskopie_hat_die_verteilten_Ballastwerte()
        Dim l_Ballast As New PVscout.Gestellsystem.Obrotor.Ballastierung(1, System.Drawing.Color.Red, 40.0, "")
        l_Ballast.Ballast_Verteilt_Links_kg = 5.0
        l_Ballast.Ballast_Verteilt_Oben_kg = 6.0
        l_Ballast.Ballast_Verteilt_Rechts_kg = 7.0
        l_Ballast.Ballast_Verteilt_Unten_kg = 8.0
        Dim l_Kopie = DirectCast(l_Ballast.Clone(), PVscout.Gestellsystem.Obrotor.Ballastierung)
        Assert.Equal({5.0, 6.0, 7.0, 8.0}, {l_Kopie.Ballast_Verteilt_Links_kg, l_Kopie.Ballast_Verteilt_Oben_kg, l_Kopie.Ballast_Verteilt_Rechts_kg, l_Kopie.Ballast_Verteilt_Unten_kg})
    End Sub

End Class
