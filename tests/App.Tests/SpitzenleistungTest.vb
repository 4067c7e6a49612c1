Imports System.Drawing
Imports Xunit
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Die Seite "Spitzenleistung" (Generatordaten) und das Dach, das aus ihren Eingaben entsteht.
''' </summary>
Public Class SpitzenleistungTest
    ' Im laufenden Programm: das Flachdach der Seite "Spitzenleistung", der Jahresschatten aus der Leiste der
    ' Dachzeichnung und seine Legende.
    ''' <summary>
    ''' Flach allein gewählt (ohne ein Dach davor) gibt das Flachdach mit seinen Vorgaben (setDefaultFlachdach: 15 m x
    ''' 15 m); die Vorgabe der Modulausrichtung (der Eintrag "Nach Süden ausgerichtet") warf, und das Dach blieb ohne Umriss.
    ''' </summary>
    <Fact>
    Public Sub Flachdach_allein_gewaehlt_hat_seinen_Umriss()
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim seite = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    seite.setAktiv()
                    seite.rbpFlachdach.Checked = True
                    hauptfenster.ShowUserCtrl("FrmDach", False)

                    Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.AktuelleDachzeichnung
                    Assert.Equal(Galnelio.Typ.Dachart.FLACHDACH, dach.Dachart)
                    Dim ecken As PointF() = dach.ListeDachEckpunkte.Select(Function(p) p.DirektePosition_mm).ToArray()
                    Assert.Equal(4, ecken.Length)
                    Assert.Equal(15000.0F, ecken.Max(Function(p) p.X) - ecken.Min(Function(p) p.X))
                    Assert.Equal(15000.0F, ecken.Max(Function(p) p.Y) - ecken.Min(Function(p) p.Y))
                End Using
            Finally
                gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
            End Try
        End Using
    End Sub

    ' Das Dach, das die Seite "Spitzenleistung" zeichnet, ist das Dach des neuen Projekts (es hatte die
    ' ID -1 neben dem leeren Projektdach, und seine Stückliste legte die Module unter Dach -1 ab, wo die Gestellliste (-1, -1) sie
    ' ersetzte: RenvotroTest sieht die Modulzeile); die Dachauswahl legt neue Dächer und Kopien unter neuen Nummern an (NummerIntern).

    ''' <summary>
    ''' Das Flachdach der Seite (ObrotorTest.AufDemDach) ist das einzige Dach des Projekts, mit dessen Nummer; in der Dachauswahl gibt
    ''' "Dach anlegen" ein zweites Dach mit neuer Nummer, das gewählt ist, und Kopieren ein drittes (vorher bekam jedes die ID -1,
    ''' und das zweite scheiterte an der doppelten ID).
    ''' </summary>
    <Fact>
    Public Sub Daecher_der_Seite_und_der_Dachauswahl_haben_eigene_Nummern()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.IXRATEC)(True, Sub(dialog)
                                                                       End Sub,
            Sub(hauptfenster, seite, dach)
                Dim l_Daecher = ModPVscout.g_projekt.Daecherliste
                Assert.Same(dach, l_Daecher.Single())
                Assert.NotEqual(-1, dach.ID)

                ' "Dach anlegen" und "Kopieren" in der Dachauswahl
                hauptfenster.ShowUserCtrl("userDachAuswahl1", False)
                Dim l_Auswahl = DirectCast(hauptfenster.AktivesModul, UserDachAuswahl)
                l_Auswahl.tbDachname.TextKeyValue = "Garage"
                ' die Nachfrage (das Projekt hat eine Auslegung): Ja
                Using l_Nachfrage As New Timer With {.Interval = 200}
                    AddHandler l_Nachfrage.Tick, Sub()
                                                     For Each l_Knopf In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot hauptfenster).SelectMany(Function(f) f.Controls.OfType(Of Button)()).Where(Function(b) b.Text = "Yes").ToList()
                                                         l_Knopf.PerformClick()
                                                     Next
                                                 End Sub
                    l_Nachfrage.Start()
                    l_Auswahl.btnDachAnlegen.PerformClick()
                    Dim l_Neu = l_Daecher.getDachzeichnung("Garage")
                    Assert.Equal(2, l_Daecher.Count)
                    Assert.Same(l_Neu, ModPVscout.getAktuellesDach())
                    Dim l_Element = l_Auswahl.flpDachauswahl.Controls.OfType(Of UserDachAuswahlelement)().Single(Function(e) e.roof Is l_Neu)
                    GetType(UserDachAuswahlelement).GetMethod("btnCopy_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Element, New Object() {Nothing, EventArgs.Empty})
                End Using
                Assert.Equal(3, l_Daecher.Select(Function(d) d.ID).Where(Function(i) i <> -1).Distinct().Count())
            End Sub)
    End Sub

    ' Im laufenden Programm: die Seite der Generatordaten ("Spitzenleistung") und die Dachzeichnung.

    ''' <summary>
    ''' Die Seite "Spitzenleistung", wie die Navigation sie zeigt (ShowUserCtrl ruft setAktiv, das die Daten des Daches
    ''' über das Hauptfenster auf die Seite schreibt): setAktiv läuft durch (es hielt an der leeren Liste der
    ''' Dachkonstruktionen und der maximalen Modulreihenzahl an), die Seite zeigt das Satteldach auf einem Sparrendach,
    ''' und allowToNavigate lässt zum nächsten Schritt weiter (ein neues Dach misst 10 m x 10 m; vorher 0 x 0 und die
    ''' Meldung MSG_CHOOSEATYPE bei jedem Schritt).
    ''' </summary>
    <Fact>
    Public Sub Generatordaten_SetAktiv_und_Weiter()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                seite.setAktiv()

                Assert.True(seite.rbpSatteldach.Checked)
                Assert.Equal(Galnelio.Typ.Dachkonstruktion.SPARRENDACH, seite.ComboDachkonstruktion.SelectedItem)
                Assert.Equal("1", seite.cmbMaxModulreihenzahl.SelectedItem)

                ' allowToNavigate misst ein neues Dach; bei 0 zeigte es eine Meldung (die einen Testlauf anhält)
                Dim neuesDach As New PVscout.Dachzeichnung.DatenDachzeichnung()
                Assert.Equal(New SizeF(10000, 10000), New SizeF(neuesDach.mw_length, neuesDach.mw_height))
                Assert.True(seite.allowToNavigate())
            End Using
        End Using
    End Sub

    ' Das Dach, das beim Verlassen der Seite "Spitzenleistung" aus ihren Eingaben entsteht, und die Seite
    ' "Dachmaße", die es zeigt.

    ''' <summary>Die mitgelieferten PV-Module (008_Galnelio/data/Datenbank/Datenbank_PVModul.dat).</summary>
    Friend Shared Function MitgelieferteModule() As List(Of Galnelio.Artikel.PVModul)
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        Return module_
    End Function

    ''' <summary>
    ''' Ein neues Projekt (Standort von Hand) im Hauptfenster (mit p_Zeigen gezeigt), auf der Seite
    ''' "Spitzenleistung" nach ihrem setAktiv; p_Pruefe bekommt Hauptfenster und Seite. Das Übernehmen eines Dachs wählt
    ''' es (SelektiertesDachID, ein Wert des Moduls): nach dem Test ist wieder das alte gewählt.
    ''' </summary>
    Friend Shared Sub AufSpitzenleistung(ByVal p_Pruefe As Action(Of FrmMain, UserGeneratorDaten), Optional ByVal p_Zeigen As Boolean = False)
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    If p_Zeigen Then hauptfenster.Show()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim seite = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    seite.setAktiv()
                    p_Pruefe(hauptfenster, seite)
                End Using
            Finally
                gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Die Seite "Spitzenleistung" verlassen (setDeaktiv, wie die Navigation): der Leser der Seite (ModPVscout.2,
    ''' LeseGeneratorDatenVonGeneratorDatenGui) legt das gewählte Dach mit seinen Eckpunkten im Projekt an; vorher war er
    ''' nicht im Build und an nichts gehängt, und die Seite "Dachmaße" blieb leer.
    ''' Walmdach mit seinen Vorgaben a = 15 m, b = 5 m, c = 20 m: ein Trapez der Höhe
    ''' h = Wurzel(5000² - ((20000 - 15000) / 2)²) = Wurzel(25000000 - 6250000) = 4330 mm.
    ''' </summary>
    <Fact>
    Public Sub Generatordaten_Verlassen_legt_das_Dach_an()
        AufSpitzenleistung(
            Sub(hauptfenster, seite)
                seite.rbpWalmdach.Checked = True
                seite.setDeaktiv()

                Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.AktuelleDachzeichnung
                Assert.Equal(Galnelio.Typ.Dachart.WALMDACH, dach.Dachart)
                Dim ecken As PointF() = dach.ListeDachEckpunkte.Select(Function(p) p.DirektePosition_mm).ToArray()
                Assert.Equal(4, ecken.Length)
                Assert.Equal(20000.0F, ecken.Max(Function(p) p.X) - ecken.Min(Function(p) p.X))
                Assert.Equal(4330.0F, ecken.Max(Function(p) p.Y) - ecken.Min(Function(p) p.Y), 0)

                ' die Seite "Dachmaße" zeigt das gewählte Dach (beim Wechsel liest die Seite "Spitzenleistung" es noch einmal)
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim dachseite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Assert.Same(ModPVscout.AktuelleDachzeichnung, dachseite.Roof1.DatenZeichnung)
                Assert.Equal(Galnelio.Typ.Dachart.WALMDACH, dachseite.Roof1.DatenZeichnung.Dachart)
                ' ... und zeichnet es (vorher blieb die Zeichnung ohne Bild: ZeichneDach war leer, nichts zeichnete das Dach)
                Assert.NotNull(dachseite.Roof1.RoofElemente1.BackgroundPicture.Image)
                ' die Menüleiste der Zeichnung (Jahresschatten, Zoom, ...) steht über ihr, nicht unter ihr verdeckt
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = dachseite.Controls.OfType(Of GUI.PVGenerator.UserMenuDachzeichnung)().Single()
                Assert.True(dachseite.Roof1.Top >= menue.Bottom)
            End Sub)
    End Sub

    ''' <summary>
    ''' Die Notiz eines Pultdachs (Report > Dachnotizen) bleibt nach einem Besuch der Seite "Spitzenleistung" (ihr Verlassen
    ''' ersetzt das Dach ohne Module durch die neue Dachzeichnung der Seite, die sie nicht trug).
    ''' </summary>
    <Fact>
    Public Sub Dachnotiz_bleibt_nach_Spitzenleistung()
        AufSpitzenleistung(
            Sub(hauptfenster, seite)
                seite.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                ModPVscout.AktuelleDachzeichnung.DruckDatenDachNotizen = "Leiter an der Nordseite"
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                seite.setAktiv()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Assert.Equal("Leiter an der Nordseite", ModPVscout.g_projekt.Daecherliste(0).DruckDatenDachNotizen)
            End Sub)
    End Sub

    ''' <summary>
    ''' Ein Dach mit Modulen wird ohne Rückfrage (FrmDachzeichnungReset) ersetzt, wenn die Seite "Spitzenleistung"
    ''' zwischen Flachdach und geneigtem Dach wechselt (ModPVscout.2): vom belegten Walmdach zum Flachdach steht danach
    ''' das neue, leere Flachdach im Projekt.
    ''' </summary>
    <Fact>
    Public Sub Wechsel_zum_Flachdach_ersetzt_das_belegte_Dach_ohne_Rueckfrage()
        AufSpitzenleistung(
            Sub(hauptfenster, seite)
                seite.rbpWalmdach.Checked = True
                ModPVscout.AktuelleDachzeichnung.ListePVModule.Add(New Galnelio.Dachzeichnung.Data.PVModul())

                seite.rbpFlachdach.Checked = True

                Assert.Equal(Galnelio.Typ.Dachart.FLACHDACH, ModPVscout.AktuelleDachzeichnung.Dachart)
                Assert.Empty(ModPVscout.AktuelleDachzeichnung.ListePVModule)
            End Sub)
    End Sub

    ''' <summary>
    ''' Schritt "Benutzermodule" (FrmAuswahlModul, wie UserSubNavItem ihn öffnet) auf der Seite "Dachmaße": das gewählte
    ''' Modul des Katalogs (A-300) kommt über OK auf das Dach der Seite.
    ''' </summary>
    <Fact>
    Public Sub Modulwahl_UeberOK_kommt_aufs_Dach()
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim katalog As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat)
        Dim zweite As Reflection.FieldInfo = GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)
        Dim vorher As Object() = {katalog.GetValue(Nothing), zweite.GetValue(Nothing)}
        Try
            ' der Katalog, wie ModulauswahlTest ihn setzt
            katalog.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul) From {
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Typ = "A-400", .Pmpp_W = 400, .Laenge_mm = 1722, .Breite_mm = 1134, .Aktiv = True, .ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN},
                New Galnelio.Artikel.PVModul With {.Hersteller = "Hersteller A", .Typ = "A-300", .Pmpp_W = 300, .Laenge_mm = 1650, .Breite_mm = 990, .Aktiv = True, .ModulRahmen = Galnelio.Typ.PVModulrahmen.RAHMEN}})
            zweite.SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul))
            AufSpitzenleistung(
                Sub(hauptfenster, generator)
                    generator.rbpPultdach.Checked = True
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)

                    Using dialog As New FrmAuswahlModul(hauptfenster, False)
                        ModPVscout.addHandlerToWindowsForm(dialog)
                        dialog.comboModultyp.SelectedItem = dialog.comboModultyp.Items.OfType(Of Galnelio.Artikel.PVModul)().Single(Function(m) m.Typ = "A-300")
                        CType(dialog.Controls.Find("buFrmBaseOk", True)(0), Galnelio.Controls.ButtonLanguage).PerformClick()
                        ModPVscout.removeHandlerToWindowsForm(dialog)
                    End Using

                    Assert.Equal("A-300", CType(seite.Roof1.DatenZeichnung.PVModul, Galnelio.Artikel.PVModul).Typ)
                End Sub)
        Finally
            katalog.SetValue(Nothing, vorher(0))
            zweite.SetValue(Nothing, vorher(1))
        End Try
    End Sub

    ''' <summary>
    ''' Die Seite "Spitzenleistung" zeigt die Maße a bis e ihres Dachs (die Eingaben, die ihr Leser ModPVscout.2 als
    ''' Abmessung1-5 nimmt, neben den Beschriftungen a bis e des Designers); ein eingegebenes Maß bestimmt das Dach:
    ''' Pultdach mit a = 10 m und b = 6 m statt der Vorgaben 12 m x 8 m.
    ''' </summary>
    <Fact>
    Public Sub Dachmasse_Eingeben_bestimmt_das_Dach()
        AufSpitzenleistung(
            Sub(hauptfenster, seite)
                hauptfenster.Size = New Size(1260, 990)
                seite.rbpPultdach.Checked = True
                Assert.True(seite.NumericUpDownDachlaenge.Visible AndAlso seite.NumericUpDownDachbreite.Visible)
                Assert.True(seite.pnlAbmessungen.Top >= seite.pnlDacharten.Bottom)
                seite.NumericUpDownDachlaenge.Value = 10
                seite.NumericUpDownDachbreite.Value = 6
                seite.setDeaktiv()

                Dim ecken As PointF() = ModPVscout.AktuelleDachzeichnung.ListeDachEckpunkte.Select(Function(p) p.DirektePosition_mm).ToArray()
                Assert.Equal(10000.0F, ecken.Max(Function(p) p.X) - ecken.Min(Function(p) p.X))
                Assert.Equal(6000.0F, ecken.Max(Function(p) p.Y) - ecken.Min(Function(p) p.Y))
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Rückgängig auf der Seite "Dachmaße" (einSchrittZurueck, wie der Knopf der Menüleiste): nach dem Füllen des Pultdachs
    ''' (40 Module, das Gestellsystem des neuen Dachs) und einem Kamin nimmt ein Schritt zurück den Kamin und lässt die
    ''' Module. Vorher las der Schritt ein leeres Dach ein (die Kopie des Verlaufs brach beim Gestellsystem ab: es stand mit
    ''' seinem Typ als Element geschrieben, gelesen als Attribut) und machte die Kopie, eine bloße Dachzeichnung, zur Zeichnung
    ''' der Seite, deren Leser dann keine DatenDachzeichnung mehr fanden (NullReference beim Zeichnen).
    ''' </summary>
    <Fact>
    Public Sub Rueckgaengig_nimmt_den_Kamin_und_laesst_die_Module()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = MitgelieferteModule()
        AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(elemente, New Object() {Nothing, EventArgs.Empty})
                seite.AddPVDisturbObject(New Galnelio.Dachzeichnung.Data.Dachobjekt(1, "Kamin", New List(Of PointF) From {
                    New PointF(0.5F, 0.5F), New PointF(0.9F, 0.5F), New PointF(0.9F, 0.9F), New PointF(0.5F, 0.9F)}, Nothing, False, 0))
                Assert.Equal(1, elemente.ListeStoerObjekte.Count)

                seite.einSchrittZurueck(Nothing, EventArgs.Empty)

                Assert.Empty(elemente.ListeStoerObjekte)
                Assert.Equal(40, elemente.ListePVModule.Count)
                Assert.Same(ModPVscout.AktuelleDachzeichnung, seite.DatenDachzeichnung)
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Erst ein Pultdach (12 m x 8 m) auf der Seite "Dachmaße" gezeigt, dann auf "Spitzenleistung" das Walmdach gewählt
    ''' (a = 15 m oben, c = 20 m unten, 4330 mm hoch): das Füllen über das Kontextmenü legt die Module auf das Trapez. Vorher
    ''' blieben die Dachpunkte der Zeichnung die des Pultdachs (SetRoofpoints legte sie nur bei einer anderen Eckenzahl neu
    ''' an), und die Module füllten das alte Rechteck, auch links und rechts neben dem Walmdach.
    ''' </summary>
    <Fact>
    Public Sub Walmdach_nach_Pultdach_wird_auf_dem_Trapez_gefuellt()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = MitgelieferteModule()
        AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                generator.setAktiv()
                generator.rbpWalmdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(elemente, New Object() {Nothing, EventArgs.Empty})

                Assert.NotEmpty(elemente.ListePVModule)
                ' die obere Reihe (Y 0) liegt unter der 15 m langen Oberkante, die 2500 mm von links beginnt
                Assert.All(elemente.ListePVModule.Where(Function(m) m.locationInMM.Y = 0), Sub(m) Assert.InRange(m.locationInMM.X, 2500, 17500 - 1134))
            End Sub, True)
    End Sub

End Class
