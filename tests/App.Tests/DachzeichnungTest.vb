Imports System.Drawing
Imports Xunit
Imports System.Reflection
Imports Galnelio.Dachzeichnung.Data
Imports System.Windows.Forms

''' <summary>
''' Die Dachzeichnung im laufenden Programm: Dach, Störobjekte, Modulfelder, Menüleiste und Ereignisse.
''' </summary>
Public Class DachzeichnungTest
    ' Im laufenden Programm: das Dach der Seite "Dachmaße" über das Kontextmenü der Zeichnung mit Modulen belegen.
    ''' <summary>
    ''' "AddModulVollItem" im Kontextmenü der Zeichnung (RoofElemente.AddModulVollItem_Click -> AddModulVoll, hochkant ab
    ''' links oben) auf dem Pultdach der Seite "Spitzenleistung" mit dem mitgelieferten 400-W-Modul (1134 x 1722 mm): unter
    ''' Mono blieb das Dach leer (GDI+ OutOfMemory beim Schnitt der Flächen in mm; der Platzierungsbereich war in mm statt in
    ''' Pixeln), und platzierte Module erschienen nicht auf der Zeichenebene, bis etwas anderes sie neu malte.
    ''' </summary>
    <Fact>
    Public Sub Dach_VollBelegen_UeberDasKontextmenue()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        ' die Seite "Spitzenleistung" wählt ihr Dach (SelektiertesDachID, ein Wert des Moduls): danach wieder das alte (wie SpitzenleistungTest)
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New Programmstart()
          Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Size = New Size(1260, 990)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                generator.setAktiv()
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                System.Windows.Forms.Application.DoEvents()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1

                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(elemente, New Object() {Nothing, EventArgs.Empty})

                ' Pultdach der Seite "Spitzenleistung" (12 m x 8 m), hochkant ab links oben ohne Abstand: 10 Spalten
                ' (10 x 1134 = 11340 mm) und 4 Reihen (4 x 1722 = 6888 mm)
                Assert.Equal(40, elemente.ListePVModule.Count)
                Assert.Contains(elemente.ListePVModule, Function(m) m.PositionInMM = New Point(0, 0))
                ' die Zeichenebene zeigt die Module (Modulfarbe des Dachs, wie VerschattungTest)
                Dim versatz As Point = seite.Roof1.RoofFrame.AutoScrollPosition
                Dim erstes As Galnelio.Dachzeichnung.Controls.PVModul = elemente.ListePVModule(0)
                Dim bild As Bitmap = DirectCast(elemente.Zeichenebene.Image, Bitmap)
                Assert.Equal(Color.DarkBlue.ToArgb(), bild.GetPixel(erstes.Left + versatz.X + 56, erstes.Top + versatz.Y + 86).ToArgb())
                ' die Daten des Dachs (toDatenDachzeichnung, die das Projekt speichert) halten die zusammengefassten Modulfelder:
                ' jedes Modulfeld steht in genau einem davon
                Dim daten As Galnelio.Dachzeichnung.Data.Dachzeichnung = elemente.toDatenDachzeichnung(New Galnelio.Dachzeichnung.Data.Dachzeichnung(), False, False)
                For Each feld In elemente.ListeModulFelder
                    Assert.Single(elemente.ListeZusammengefassteModulfelder, Function(z) z.Modulfelder.Contains(feld))
                Next
                Assert.NotEmpty(daten.ListeZusammengefassteModulfelder)
                Assert.Equal(elemente.ListeZusammengefassteModulfelder.Count, daten.ListeZusammengefassteModulfelder.Count)
            End Using
          Finally
            gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
          End Try
        End Using
    End Sub

    ' Die Dachzeichnungs-Seite (Schritt "FrmDach") holt beim Zeigen ihre Daten über das
    ' Hauptfenster (FrmMain.SchreibeGeneratorDatenAufDachZeichnungGui, ModPVscout.3).

    ''' <summary>
    ''' Das Zeigen der Seite gibt ihr das gewählte Dach des Projekts, und das Menü der Dachzeichnung
    ''' zeigt es unter seinem Namen (vorher hing niemand am Ereignis, und die Übergabe rief die Funktion
    ''' der Seite mit einem Argument zu wenig).
    ''' </summary>
    <Fact>
    Public Sub Dachzeichnung_zeigt_im_Menue_das_gewaehlte_Dach()
        Using l_Start As New Programmstart(), hauptfenster As New FrmMain()
            ModPVscout.g_projekt = New Projekt()
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Name = "Süddach"
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            ModPVscout.g_dlgMain = hauptfenster
            hauptfenster.initialisieren()

            hauptfenster.ShowUserCtrl("FrmDach", False)

            Dim menue = DirectCast(hauptfenster.MainFrame, Galnelio.Controls.Navigation.UserMainFrame).menuUserDachzeichnung
            Assert.Equal("Süddach", menue.Titel)
            Assert.NotNull(menue.Dachzeichnung)
        End Using
    End Sub

    ''' <summary>
    ''' Schritt "Dachhaken" (FrmGestellsystem, geöffnet wie UserSubNavItem.SetActive ihn öffnet) mit dem
    ''' Schrägdach-System des Rahmens (MelvaTo_OneFitsAll), OK: das System liegt auf dem Dach des Projekts,
    ''' die danach gezeigte Dachzeichnung hat eben dieses Dach und legt die Schienen (wie StatikBerechnenTest: 4 Module,
    ''' 8 Schienen). Vorher warf OK: BaseGestellsystem.Hersteller las den Hersteller aus einem Schlüssel,
    ''' den dieses System nicht hat.
    ''' </summary>
    <Fact>
    Public Sub Gestellsystem_aus_dem_Dialog_wird_auf_der_Dachzeichnung_gelegt()
        Using l_Start As New Programmstart(), hauptfenster As New FrmMain()
            ModPVscout.g_projekt = New Projekt()
            Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
            daten.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            daten.DachNeigung_grad = 30
            daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(1800, 0)),
                New RoofPoint(2, "", New PointF(1800, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
            ModPVscout.g_projekt.Daecherliste.Add(daten)
            ModPVscout.setzeSelektiertesDachID(daten.ID)
            ModPVscout.g_dlgMain = hauptfenster
            hauptfenster.initialisieren()
            Using dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                ModPVscout.addHandlerToWindowsForm(dialog)
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)().Single()
                GetType(FrmGestellsystem).GetMethod("buFrmBaseOk_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dialog, New Object() {Nothing, EventArgs.Empty})
                ModPVscout.removeHandlerToWindowsForm(dialog)
            End Using
            Assert.IsType(Of PVscout.Gestellsystem.EinlagigMelvaTo)(daten.Gestellsystem)

            hauptfenster.ShowUserCtrl("FrmDach", False)
            Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
            Assert.Same(daten, seite.Roof1.DatenZeichnung)
            seite.Roof1.UpdateModul(daten.PVModul, False)
            Assert.Equal(4, CInt(seite.Roof1.RoofElemente.AddModulAb(0, 110, 4, 1, True, -1, True)))
            seite.GestellsystemeMitIModulfeldBerechnen()

            Assert.Equal(8, seite.Roof1.RoofElemente.ListeSchienen.Count)
        End Using
    End Sub

    ' Ein Störobjekt (Kamin) auf dem Dach der Seite "Dachmaße" erscheint auf der Zeichnung.

    ''' <summary>
    ''' Der Kamin-Dialog legt sein Objekt über UserDachZeichnung.AddPVDisturbObject aufs Dach (UserStoerobjekt.buUebernehmen_Click);
    ''' das Dach liest sich dabei neu ein (UserRoofComplete.importDatenAusDatenDachzeichnung). Der Kamin stand danach in
    ''' ListeStoerObjekte, die Zeichenebene (ein Bild) zeigte ihn aber nicht.
    ''' </summary>
    <Fact>
    Public Sub Kamin_erscheint_auf_der_Zeichnung()
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New Programmstart()
          Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Size = New Size(1260, 990)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                generator.setAktiv()
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                System.Windows.Forms.Application.DoEvents()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As Galnelio.Dachzeichnung.Data.Dachzeichnung = seite.Roof1.getDatenDachzeichnung(seite.Roof1.DachDaten, False, True)
                ' 1 m x 1 m, 1,5 m hoch, 3 m von links und unten (wie buUebernehmen_Click: Position in cm, Maße in m)
                Dim kamin As Galnelio.Dachzeichnung.Data.Dachobjekt = daten.createDachobjekt(1, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin",
                    300D, 300D, 1D, 1D, 0D, 1.5D, 30D, Nothing, False, 5D, 12D, 8D)

                seite.AddPVDisturbObject(kamin)

                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Assert.Equal(1, elemente.ListeStoerObjekte.Count)
                ' die Zeichenebene zeigt das Bild des Kamins an seiner Stelle
                Dim objekt As Galnelio.Dachzeichnung.Controls.Dachobjekt = elemente.ListeStoerObjekte(0)
                Dim versatz As Point = seite.Roof1.RoofFrame.AutoScrollPosition
                Dim mitte As New Point(objekt.getImage().Width \ 2, objekt.getImage().Height \ 2)
                Dim bild As Bitmap = DirectCast(elemente.Zeichenebene.Image, Bitmap)
                Assert.Equal(DirectCast(objekt.getImage(), Bitmap).GetPixel(mitte.X, mitte.Y).ToArgb(),
                             bild.GetPixel(objekt.Location.X + versatz.X + mitte.X, objekt.Location.Y + versatz.Y + mitte.Y).ToArgb())
            End Using
          Finally
            gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
          End Try
        End Using
    End Sub

    ' Die Schattenlegende im Menü der Dachzeichnung, Störobjekte und Modulfeld.

    ''' <summary>
    ''' Ein Modulfeld nach Anzahl über OK der Modulfeld-Maske (UserModulfeld.4 buOK_Click: ohne Wahl der Art nach Anzahl,
    ''' AddModulfeldNachAnzahl ab der gewählten Ecke links unten) mit dem mitgelieferten 400-W-Modul auf einem Dach von
    ''' 8 m x 5 m: die 7 Module liegen auf dem Dach; der linke Rand der Maske (20 cm) steht danach in der Zeichnung und ihrer Vorschau.
    ''' </summary>
    <Fact>
    Public Sub Modulfeld_NachAnzahl_UeberOK()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(8000, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(8000, 5000)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 5000))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)

                Using maske As New UserModulfeld(hauptfenster)
                    maske.cbStartPosition.Items.Add(Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN)
                    maske.cbStartPosition.SelectedIndex = 0
                    maske.tbAnzahlModuleNachAnzahl.Text = "7"
                    maske.muFeldLinks.Value = 20
                    maske.buOK_Click(Nothing, EventArgs.Empty)
                End Using

                Assert.Equal(7, seite.Roof1.RoofElemente1.ListePVModule.Count)
                Assert.Equal(20, seite.UserDachModule.Vorschau.RandLinks)
                Assert.Equal(20.0F, seite.Roof1.RoofElemente1.RandLinks_cm)
            End Using
        End Using
    End Sub

    ' Das Modulfeld, wie der Schritt "Benutzermodul" der Navigation es öffnet (FrmModulfeld mit
    ' UserModulfeld, OK über HandlerToFrmModulfeld).

    ''' <summary>
    ''' Ein Feld von 3 x 2 Modulen nach Feld-Dimension ab dem Startpunkt (UserModulfeld.3 AddModulfeldNachDimension über
    ''' RoofElemente.AddModulAb) auf dem Pultdach der Seite "Spitzenleistung" (12 m x 8 m) ohne Gestellsystem, über OK des
    ''' Dialogs: 6 Module in 3 Spalten und 2 Reihen, gezeichnet.
    ''' </summary>
    <Fact>
    Public Sub Modulfeld_NachDimension_AbStartpunkt_UeberOKDesDialogs()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        ' die Seite "Spitzenleistung" wählt ihr Dach (SelektiertesDachID, ein Wert des Moduls): danach wieder das alte (wie DachzeichnungTest)
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New Programmstart()
          Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Size = New Size(1260, 990)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                generator.setAktiv()
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                System.Windows.Forms.Application.DoEvents()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)

                Dim dialog As Form = New FrmModulfeld(hauptfenster)
                ModPVscout.addHandlerToWindowsForm(dialog)
                Dim maske As UserModulfeld = CType(dialog, FrmModulfeld).UserModulfeld
                maske.rbAuswahl1.Checked = True
                maske.txtAuswahl1.TextValue = "3"
                maske.txtAuswahl1Zusatz.TextValue = "2"
                Assert.True(maske.rbOption1.Checked)
                CType(dialog.Controls.Find("buFrmBaseOk", True)(0), Galnelio.Controls.ButtonLanguage).PerformClick()
                ModPVscout.removeHandlerToWindowsForm(dialog)

                Dim gelegt = seite.Roof1.RoofElemente1.ListePVModule
                Assert.Equal(6, gelegt.Count)
                Assert.Equal(3, gelegt.Select(Function(m) m.locationInMM.X).Distinct().Count())
                Assert.Equal(2, gelegt.Select(Function(m) m.locationInMM.Y).Distinct().Count())
                ' die Zeichenebene zeigt das Feld (Modulfarbe des Dachs, wie DachzeichnungTest)
                Dim versatz As Point = seite.Roof1.RoofFrame.AutoScrollPosition
                Dim bild As Bitmap = DirectCast(seite.Roof1.RoofElemente1.Zeichenebene.Image, Bitmap)
                Assert.Equal(Color.DarkBlue.ToArgb(), bild.GetPixel(gelegt(0).Left + versatz.X + gelegt(0).Width \ 2, gelegt(0).Top + versatz.Y + gelegt(0).Height \ 2).ToArgb())
            End Using
          Finally
            gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
          End Try
        End Using
    End Sub

    ' Die Ereignisse des Dachs (Roof1, 006 UserRoofComplete) erreichen die Handler der Seite Dachzeichnung.

    ''' <summary>
    ''' Module quer auf das Dach (UserDachZeichnung.addModuleQuer, wie FrmMain es für das Menü der Dachzeichnung ruft): die
    ''' neue Modulzahl des Dachs kommt über UserRoofComplete und Roof1_ModulAnzahlChanged der Seite beim Hauptfenster an.
    ''' </summary>
    <Fact>
    Public Sub ModuleQuer_ModulzahlErreichtSeiteUndHauptfenster()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(8000, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(8000, 5000)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 5000))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)

                Dim gemeldet As New List(Of Integer)
                AddHandler hauptfenster.ModuleAnzahlChanged, Sub(p_anz As Integer, p_roofID As Integer, p_neu As Boolean) gemeldet.Add(p_anz)

                seite.addModuleQuer()

                Dim anzahl As Integer = seite.Roof1.RoofElemente1.ListePVModule.Count
                Assert.True(anzahl > 0)
                Assert.Equal(anzahl, gemeldet.Last())
            End Using
        End Using
    End Sub

    ' Die Menüleiste der Dachzeichnung (UserMenuDachzeichnung.init_menuLeiste) findet ihre Bilder
    ' und gibt ihren Schaltflächen die Klicks.

    ''' <summary>
    ''' Die Schaltfläche "Module quer" der Menüleiste, wie das Hauptfenster sie über der Seite Dachzeichnung anlegt: ihr
    ''' Klick erreicht über FrmMain die Seite, und das Dach bekommt Module.
    ''' </summary>
    <Fact>
    Public Sub SchaltflaecheModuleQuer_LegtModuleAufsDach()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(8000, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(8000, 5000)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 5000))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)

                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung
                menue.menuItemModulAddQuer.Enabled = True
                menue.menuItemModulAddQuer.PerformClick()

                Assert.True(seite.Roof1.RoofElemente1.ListePVModule.Count > 0)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' "Modul links anbauen" im Untermenü der Leiste: ein Klick meldet das Anbauen genau einmal (init_menuLeiste hängt
    ''' den Klick an; ein zweiter Handler würde jedes Modul zweimal anbauen).
    ''' </summary>
    <Fact>
    Public Sub ModulAnbauenLinks_MeldetEinKlickEinmal()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using menue As New GUI.PVGenerator.UserMenuDachzeichnung()
                Dim meldungen As Integer = 0
                AddHandler menue.eventMenuDachzeichnungModulAnbauenLinks, Sub(p_sender As Object, p_e As EventArgs, p_anzahl As Integer) meldungen += 1
                menue.menuItemModulAnbauenLinks.PerformClick()
                Assert.Equal(1, meldungen)
            End Using
        End Using
    End Sub

    ' Im laufenden Programm: das Verschattungshindernis (Störobjekt) auf der Dachzeichnung; die
    ' Bildschirme der Hersteller im Auswahlrahmen der Gestellsysteme.

    ''' <summary>
    ''' Der Schritt "Verschattungshindernis" öffnet den Dialog FrmStoerobjekt so, wie UserSubNavItem.SetActive ihn anlegt
    ''' (vorher nannte der Schritt "UserStoerobjekt", ein Panel, das SetActive nicht anlegen konnte, und das Panel hatte
    ''' keine Steuerelemente; ButtonNavLanguage gab den Klick nicht an sein Click weiter): Kamin gewählt, Position
    ''' 0,65 m / 0,38 m, Übernehmen legt einen eckigen Kamin mit den
    ''' Vorgaben der Art (0,6 m x 0,6 m, 1 m hoch) auf das Dach von 1,8 m x 1,1 m (ein Kamin neben dem Dach passt nicht), und der Dialog schließt.
    ''' </summary>
    <Fact>
    Public Sub Verschattungshindernis_KaminKommtAufsDach()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(1800, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(1800, 1100)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 1100))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)

                Dim schritt As FirmenEinstellungen.NavigationsItem = ModPVscout.c_FirmenEinstellungen.menuePunkte.Cast(Of FirmenEinstellungen.NavigationsItem)().Single(Function(p) p.ctrlTextKey = "Verschattungshindernis")
                Using dialog As FrmStoerobjekt = CType(Activator.CreateInstance(GetType(FrmMain).Assembly.GetType(schritt.ctrlName), hauptfenster, 0D, 0D, 0D, 0D, Nothing), FrmStoerobjekt)
                    Dim panel As UserStoerobjekt = dialog.userStoerObjekt
                    Assert.False(panel.buUebernehmen.Enabled)
                    panel.picKamin.Checked = True
                    panel.labStartpointX.Value = 0.65D
                    panel.labStartpointY.Value = 0.38D
                    Assert.True(panel.buUebernehmen.Enabled)
                    panel.buUebernehmen.PerformClick()

                    Dim kamin As Galnelio.Dachzeichnung.Data.KaminEckig = seite.Roof1.getDatenDachzeichnung(seite.Roof1.DachDaten, False, True).ListeDachobjekte.OfType(Of Galnelio.Dachzeichnung.Data.KaminEckig)().Single()
                    Assert.Equal(New Decimal() {0.6D, 0.6D, 1D}, New Decimal() {kamin.a_Breite_m, kamin.b_Tiefe_m, kamin.h_Hoehe_m})
                    Assert.Equal(DialogResult.OK, dialog.DialogResult)
                End Using
            End Using
        End Using
    End Sub

End Class
