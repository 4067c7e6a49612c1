Imports System.Drawing
Imports Xunit

''' <summary>
''' Issue 12 im laufenden Programm: das Flachdach der Seite "Spitzenleistung", der Jahresschatten aus der Leiste der
''' Dachzeichnung und seine Legende.
''' </summary>
Public Class AK1Test

    ''' <summary>
    ''' Flach allein gewählt (ohne ein Dach davor) gibt das Flachdach mit seinen Vorgaben (setDefaultFlachdach: 15 m x
    ''' 15 m); die Vorgabe der Modulausrichtung (der Eintrag "Nach Süden ausgerichtet") warf, und das Dach blieb ohne Umriss.
    ''' </summary>
    <Fact>
    Public Sub Flachdach_allein_gewaehlt_hat_seinen_Umriss()
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New W18Start()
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

    ''' <summary>
    ''' Das Hauptfenster auf der Seite der Dachzeichnung, ihr Dach 1,8 m x 1,1 m mit einem Kamin von 30 x 30 cm bei
    ''' (80, 30) cm, mit p_Gross 8 m x 5 m mit einem Kamin von 60 x 60 cm bei (650, 380) cm (Standort 50° N, 15° O);
    ''' p_Pruefe bekommt das Hauptfenster und die Seite.
    ''' </summary>
    Friend Shared Sub MitKaminDach(ByVal p_Pruefe As Action(Of FrmMain, GUI.PVGenerator.UserDachZeichnung), Optional ByVal p_Gross As Boolean = False)
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_projekt.Standort.GeoBreite_grad = 50
            ModPVscout.g_projekt.Standort.GeoLaenge_grad = 15
            ModPVscout.g_projekt.Standort.ZeitZone = 1
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(If(p_Gross, 8000, 1800), 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(If(p_Gross, 8000, 1800), If(p_Gross, 5000, 1100))),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, If(p_Gross, 5000, 1100)))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)
                If p_Gross Then
                    seite.AddPVDisturbObject(daten.createDachobjekt(1, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin", 650, 380, 0.6D, 0.6D, 0, 1.5D, 0))
                Else
                    seite.AddPVDisturbObject(daten.createDachobjekt(1, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin", 80, 30, 0.3D, 0.3D, 0, 1.5D, 0))
                End If
                p_Pruefe(hauptfenster, seite)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Der Jahresschatten aus der Leiste der Dachzeichnung: ihr Eintrag menuItemJahresschatten (der Klick
    ''' menuItemJahresschatten_Click hing an einem zweiten, eigenen Eintrag ohne Bild) erreicht das Hauptfenster, ein Kamin
    ''' wirft Schatten; die Legende (tsmiSchattenLegendeAnzeigen) steht danach ganz unter der Leiste im Menü.
    ''' </summary>
    <Fact>
    Public Sub Jahresschatten_aus_der_Leiste_mit_Legende()
        AK1Test.MitKaminDach(
            Sub(hauptfenster, seite)
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung
                Assert.Contains(menue.menuItemJahresschatten, menue.iconLeiste.Items.Cast(Of System.Windows.Forms.ToolStripItem)())
                menue.menuItemJahresschatten.PerformClick()
                Assert.NotEmpty(seite.Roof1.RoofElemente1.getSchatten())

                menue.tsmiSchattenLegendeAnzeigen.PerformClick()
                Dim legende As FrmSchattenLegende = menue.Controls.OfType(Of FrmSchattenLegende)().Single()
                Assert.True(legende.Top >= menue.iconLeiste.Bottom AndAlso legende.Bottom <= menue.Height)
                legende.Close()
                Assert.Equal(menue.iconLeiste.Bottom, menue.Height)
            End Sub)
    End Sub

    ''' <summary>
    ''' Das Flachdach (a = 10 m, b = 8 m) mit dem AluGrid, im Schritt "Dachhaken" vor dem Modul gewählt: das Modul aus
    ''' "Benutzermodule" (OK) erreicht die Berechnungen des AluGrid, und "Module quer" der Leiste legt die Module (30 des
    ''' 400-W-Moduls). Die mitgelieferte Calnovia-Unterkonstruktion wie in Z4Test.
    ''' </summary>
    <Fact>
    Public Sub Flachdach_mit_AluGrid_vor_dem_Modul_wird_belegt()
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim felder As Reflection.FieldInfo() = {GetType(ModPVscout).GetField("SelektiertesDachID", privat), GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat), GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)}
        Dim vorher As Object() = felder.Select(Function(f) f.GetValue(Nothing)).ToArray()
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "AK1Test_" & Guid.NewGuid().ToString("N"))
        Dim vorherPfad As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Using l_Start As New W18Start()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
                Dim daten As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar
                IO.Directory.CreateDirectory(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar())
                IO.File.Copy(daten & "Datenbank_Calnovia_Unterkonstruktion.dat", ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar() & "Datenbank_Calnovia_Unterkonstruktion.dat")
                ModDatenbankCalnovia.resetDatenbanken()
                Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
                Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(daten, module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
                felder(1).SetValue(Nothing, module_)
                felder(2).SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul))
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    generator.setAktiv()
                    generator.rbpFlachdach.Checked = True
                    generator.NumericUpDownDachlaenge.Value = 10
                    generator.NumericUpDownDachbreite.Value = 8
                    generator.setDeaktiv()
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)

                    ' wie die Schritte "Dachhaken" und "Benutzermodule" die Dialoge öffnen (Z4Test, Z1Test)
                    Using dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                        ModPVscout.addHandlerToWindowsForm(dialog)
                        dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.Calnovia)().Single()
                        dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single().comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID
                        CType(dialog.Controls.Find("buFrmBaseOk", True)(0), Galnelio.Controls.ButtonLanguage).PerformClick()
                        ModPVscout.removeHandlerToWindowsForm(dialog)
                    End Using
                    Using dialog As New FrmAuswahlModul(hauptfenster, False)
                        ModPVscout.addHandlerToWindowsForm(dialog)
                        dialog.comboModultyp.SelectedItem = dialog.comboModultyp.Items.OfType(Of Galnelio.Artikel.PVModul)().First(Function(m) m.Pmpp_W = 400)
                        CType(dialog.Controls.Find("buFrmBaseOk", True)(0), Galnelio.Controls.ButtonLanguage).PerformClick()
                        ModPVscout.removeHandlerToWindowsForm(dialog)
                    End Using
                    Dim aluGrid = Assert.IsType(Of PVscout.Gestellsystem.Calnovia.AluGrid)(ModPVscout.AktuelleDachzeichnung.BaseGestellsystem.IGestellsystem)
                    Assert.Equal(400D, aluGrid.Berechnungen.PvModul.Pmpp_W)

                    hauptfenster.MainFrame.menuUserDachzeichnung.menuItemModulAddQuer.Enabled = True
                    hauptfenster.MainFrame.menuUserDachzeichnung.menuItemModulAddQuer.PerformClick()

                    Assert.Equal(30, seite.Roof1.DatenZeichnung.ListePVModule.Count)
                End Using
            Finally
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorherPfad)
                ModDatenbankCalnovia.resetDatenbanken()
                For i As Integer = 0 To felder.Length - 1
                    felder(i).SetValue(Nothing, vorher(i))
                Next
                If IO.Directory.Exists(ordner) Then IO.Directory.Delete(ordner, True)
            End Try
        End Using
    End Sub

End Class
