Imports System.Drawing
Imports Xunit
Imports System.Reflection
Imports System.Windows.Forms

''' <summary>
''' Das Calnovia AluGrid auf dem Flachdach: Belegung, Ballastplan, Stückliste.
''' </summary>
Public Class AluGridTest
    ' Im laufenden Programm: das Flachdach der Seite "Spitzenleistung", der Jahresschatten aus der Leiste der
    ' Dachzeichnung und seine Legende.
    ''' <summary>
    ''' Das Flachdach (a = 10 m, b = 8 m) mit dem AluGrid, im Schritt "Dachhaken" vor dem Modul gewählt: das Modul aus
    ''' "Benutzermodule" (OK) erreicht die Berechnungen des AluGrid, und "Module quer" der Leiste legt die Module (30 des
    ''' 400-W-Moduls). Die mitgelieferte Calnovia-Unterkonstruktion wie in GestellsystemAuswahlrahmenTest.
    ''' </summary>
    <Fact>
    Public Sub Flachdach_mit_AluGrid_vor_dem_Modul_wird_belegt()
        Dim privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static
        Dim felder As Reflection.FieldInfo() = {GetType(ModPVscout).GetField("SelektiertesDachID", privat), GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat), GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)}
        Dim vorher As Object() = felder.Select(Function(f) f.GetValue(Nothing)).ToArray()
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "AK1Test_" & Guid.NewGuid().ToString("N"))
        Dim vorherPfad As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Using l_Start As New Programmstart()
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

                    ' wie die Schritte "Dachhaken" und "Benutzermodule" die Dialoge öffnen (GestellsystemAuswahlrahmenTest, SpitzenleistungTest)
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

    ' Das Calnovia AluGrid auf einem Flachdach von 12 m x 8 m im laufenden Programm, sein Ballastplan und seine
    ' Stückliste.

    ''' <summary>
    ''' AluGrid im Schritt "Dachhaken" gewählt, das 400-W-Modul (1722 x 1134 mm, 21,5 kg), "Module quer" legt 6 x 6 Module,
    ''' "Statik berechnen" legt das Gestell: die Zeichnung hält das Feld (ModulfeldInfoAluGrid, 6 nebeneinander, 6 Reihen), und
    ''' die Auflastberechnung (009, wie PrintRangeALUGrid sie holt) gibt ihm seinen Ballastplan: die oberen Ecken Zone d, die Mitte
    ''' Zone a. Der Sonneneinfallswinkel des Rahmens (61° bei Geobreite 0) gibt den Verschattungsabstand.
    ''' Von Hand (Windzone 2: q = 0,65 kN/m², 10° aufgeständert, A = 1,722 * 1,134 m², G = 21,5 / 101,97 kN):
    ''' Zone a: Req_g = 1,5 * 0,8 * cos 10° * q * A / 0,9 - G = 1,4558 kN; Zone d (cpe 2,75): 5,5183 kN.
    ''' Mit verschalteten Modulen zeigt die Seite Stückliste je Mittelklemme ein Modulauflager (AG-MA10).
    ''' </summary>
    <Fact>
    Public Sub AluGridFeldBekommtSeinenBallastplan()
        Dim privat As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static
        Dim felder As FieldInfo() = {GetType(ModPVscout).GetField("SelektiertesDachID", privat), GetType(ModPVscout).GetField("Database_PVModul_PVscout", privat), GetType(ModPVscout).GetField("Database_PVModul_PVForum", privat)}
        Dim vorher As Object() = felder.Select(Function(f) f.GetValue(Nothing)).ToArray()
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "CE1Test_" & Guid.NewGuid().ToString("N"))
        Dim vorherPfad As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Using l_Start As New Programmstart()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
                Dim daten As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar
                IO.Directory.CreateDirectory(ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar())
                For Each name In {"Datenbank_Calnovia_Unterkonstruktion.dat", "Datenbank_Calnovia_Schiene.dat"}
                    IO.File.Copy(daten & name, ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar() & name)
                Next
                ModDatenbankCalnovia.resetDatenbanken()
                Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
                Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(daten, module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
                felder(1).SetValue(Nothing, module_)
                felder(2).SetValue(Nothing, New List(Of Galnelio.Artikel.PVModul))
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
                ModPVscout.g_projekt.Windlastzone = Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    ModPVscout.HauptfensterEventsAnbinden(hauptfenster)
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    generator.setAktiv()
                    generator.rbpFlachdach.Checked = True
                    generator.NumericUpDownDachlaenge.Value = 12
                    generator.NumericUpDownDachbreite.Value = 8
                    generator.setDeaktiv()
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    ' wie die Schritte "Dachhaken" und "Benutzermodule" die Dialoge öffnen (VerschattungTest)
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
                    hauptfenster.MainFrame.menuUserDachzeichnung.menuItemModulAddQuer.Enabled = True
                    hauptfenster.MainFrame.menuUserDachzeichnung.menuItemModulAddQuer.PerformClick()
                    StatikBerechnenTest.StatikBerechnen(hauptfenster)

                    Dim dach = ModPVscout.AktuelleDachzeichnung
                    Dim feld = Assert.Single(dach.ModulfeldInfoAluGrid)
                    Assert.Equal({6, 6}, {feld.PVModuleNebeneinander, feld.PVModuleUebereinander})
                    Dim plan = Assert.Single(Calnovia.Montagesysteme.AuflastBerechnungKonverter.getErgebnisAlugrid(dach, ModPVscout.g_projekt.Standort))
                    Assert.Equal({6, 6}, {plan.Farbnummern.GetLength(0), plan.Farbnummern.GetLength(1)})
                    Assert.Equal({3, 3, 0}, {plan.Farbnummern(0, 0), plan.Farbnummern(0, 5), plan.Farbnummern(3, 2)})
                    Dim zonen = plan.Zonen.ToList()
                    Assert.Equal({"a", "b", "c", "d"}, zonen.Select(Function(z) z.ZonenName).ToArray())
                    Dim wind As Double = 1.5 * Math.Cos(10 * Math.PI / 180) * 0.65 * 1.722 * 1.134 / 0.9
                    Assert.Equal(0.8 * wind - 21.5 / 101.97, zonen(0).AbhebendeLasten.Req_g, 4)
                    Assert.Equal(2.75 * wind - 21.5 / 101.97, zonen(3).AbhebendeLasten.Req_g, 4)

                    ModPVscout.g_projekt.Daecherliste.Clear()
                    ModPVscout.g_projekt.Daecherliste.Add(dach)
                    hauptfenster.ShowUserCtrl("StuecklisteEingabe", False)
                    For Each l_Modul In dach.ListePVModule
                        l_Modul.IstVerschaltet = True
                    Next
                    hauptfenster.ShowUserCtrl("Stueckliste", False)
                    Dim zeilen = CType(hauptfenster.AktivesModul, GUI.Warenkorb.UserStueckliste).lvListe.Items.Cast(Of ListViewItem)().GroupBy(Function(z) z.SubItems(1).Text).ToDictionary(Function(g) g.Key, Function(g) g.First())
                    Assert.Equal(dach.BedarfsListe.AnzahlMittelklemmen_St.ToString(), zeilen("AG-MA10").SubItems(4).Text)

                    ' gespeichert und geöffnet behält das Dach sein AluGrid-Feld (der Leser kannte die geschriebenen Namen nicht);
                    ' das Öffnen endet in der Statusleiste am verborgenen Namen 119924 (MissingMember), nachdem es das Dach gelesen hat
                    Dim datei As String = IO.Path.Combine(ordner, "AluGrid.pvs")
                    ModPVscout.g_projekt.Standort = Nothing
                    Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                    hauptfenster.mIDateiProjektNeu.PerformClick()
                    StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(datei, False))
                    feld = Assert.Single(CType(ModPVscout.getAktuellesDach(), PVscout.Dachzeichnung.DatenDachzeichnung).ModulfeldInfoAluGrid)
                    Assert.Equal({6, 6}, {feld.PVModuleNebeneinander, feld.PVModuleUebereinander})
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

    ' Das Calnovia AluGrid auf dem Flachdach und sein Ballastplan, wie der Ausdruck
    ' (PrintRangeALUGrid) ihn über AuflastBerechnungKonverter aus der Auflastberechnung 009 holt.

    ''' <summary>
    ''' Das AluGrid, im Rahmen für ein Kiesdach gewählt (Sonneneinfallswinkel 20°, wie ihn das Feld
    ''' des Rahmens für Flachdächer setzt), legt seine Schienen (wie GestellsystemAuswahlrahmenTest); das
    ''' Modulfeld des Dachs (4 Module nebeneinander, 1 Reihe, wie ein gespeichertes Projekt es unter
    ''' "Alucraster" hält) gibt einen Ballastplan: Zonen a bis d, ein Farbfeld je Modul.
    ''' Standort Deutschland-Vorgabe, Windzone 2: q = 0,65 kN/m² (GestellsystemHerstellerTest);
    ''' Modul 600 x 400 mm = 0,24 m², ohne Gewicht; Aufständerung 10°.
    ''' Zone a: cpe -0,8; Req_g = 1,5 * 0,8 * cos 10° * 0,65 * 0,24 / 0,9 = 0,20484 kN.
    ''' Zone d: cpe -2,75; Req_g = 1,5 * 2,75 * cos 10° * 0,65 * 0,24 / 0,9 = 0,70414 kN.
    ''' </summary>
    <Fact>
    Public Sub AluGrid_auf_dem_Flachdach_gibt_seinen_Ballastplan()
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "Y13Test_" & Guid.NewGuid().ToString("N"))
        Dim vorherPfad As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
            Dim datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
            IO.Directory.CreateDirectory(datenbank)
            Dim quelle As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.File.Exists(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/Datenbank_Calnovia_Unterkonstruktion.dat"))
                quelle = quelle.Parent
            Loop
            IO.File.Copy(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/Datenbank_Calnovia_Unterkonstruktion.dat"), datenbank & "Datenbank_Calnovia_Unterkonstruktion.dat")
            ModDatenbankCalnovia.resetDatenbanken()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort(String.Empty)
            ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
            ModPVscout.g_projekt.Windlastzone = Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2

            Dim basis As New PVscout.BaseGestellsystem.Calnovia()
            basis.SonnenEinfallwinkel_grad = 20
            Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
            Assert.Equal(8, GestellsystemHerstellerTest.Lege(basis, bedarf, True).Count)
            Dim dach = ModPVscout.getAktuellesDach()
            dach.ModulfeldInfoAluGrid.Add(New Galnelio.Dachzeichnung.Data.Modulfield With {.PVModuleNebeneinander = 4, .PVModuleUebereinander = 1})

            Dim plan = Assert.Single(Calnovia.Montagesysteme.AuflastBerechnungKonverter.getErgebnisAlugrid(dach, ModPVscout.g_projekt.Standort))

            Dim zonen = plan.Zonen.ToList()
            Assert.Equal({"a", "b", "c", "d"}, zonen.Select(Function(z) z.ZonenName).ToArray())
            Assert.Equal(0.20484, zonen(0).AbhebendeLasten.Req_g, 5)
            Assert.Equal(0.70414, zonen(3).AbhebendeLasten.Req_g, 5)
            Assert.Equal(1, plan.Farbnummern.GetLength(0))
            Assert.Equal(4, plan.Farbnummern.GetLength(1))
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorherPfad)
            ModDatenbankCalnovia.resetDatenbanken()
            ModPVscout.g_projekt = vorherProjekt
            If IO.Directory.Exists(ordner) Then IO.Directory.Delete(ordner, True)
        End Try
    End Sub

    ''' <summary>
    ''' Die Sicherheitsbeiwerte des AluGrid stehen im deutschen Zahlenformat: psi_s2 "0,7" gilt 0,7 auch unter einer
    ''' englischen Kultur (vorher las die letzte Spalte in der Kultur des Rechners und gab 7).
    ''' </summary>
    <Fact>
    Public Sub Sicherheitsbeiwerte_lesen_psi_s2_im_deutschen_Format()
        Dim liste As Reflection.FieldInfo = GetType(Calnovia.Montagesysteme.AluGrid.Sicherheitsbeiwerte).GetField("m_ListeSicherheitsbeiwerte", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim vorherKultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.GetCultureInfo("en-US")
            liste.SetValue(Nothing, Nothing)
            Dim werte = Calnovia.Montagesysteme.AluGrid.Sicherheitsbeiwerte.getSicherheitsbeiwerte("Deutschland")
            Assert.Equal(1.35, werte.gamma_g)
            Assert.Equal(0.7, werte.psi_s2)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = vorherKultur
            liste.SetValue(Nothing, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Schienenzuschnitt nur aus Stangenware: eine Schiene von 4,1 m bei Stangen von 4 m bekommt zwei Stangen (vorher
    ''' blieb der Rest über der längsten Stange ohne Stange und die Liste leer).
    ''' </summary>
    <Fact>
    Public Sub Stangenware_deckt_eine_Schiene_laenger_als_die_laengste_Stange()
        Dim vorherListe = Calnovia.Gestellsystem.SchienenzuschnittCalnovia.schienenListe
        Dim vorherZuschnitt = Calnovia.Gestellsystem.SchienenzuschnittCalnovia.zuschnitt
        Try
            Dim stange As New Calnovia.Artikel.Schiene With {.Laenge_m = 4D}
            Calnovia.Gestellsystem.SchienenzuschnittCalnovia.schienenListe = New List(Of Galnelio.Interface.Statik.IProfil) From {stange}
            Calnovia.Gestellsystem.SchienenzuschnittCalnovia.zuschnitt = New Calnovia.Artikel.Schiene()
            Dim teile = Calnovia.Gestellsystem.SchienenzuschnittCalnovia.getSchienenzuschnitt(New Calnovia.Artikel.Schiene With {.Laenge_m = 4.1D}, True, 0.3, Nothing)
            Assert.Equal(2, teile.Count)
            Assert.All(teile, Sub(t) Assert.Same(stange, t))
        Finally
            Calnovia.Gestellsystem.SchienenzuschnittCalnovia.schienenListe = vorherListe
            Calnovia.Gestellsystem.SchienenzuschnittCalnovia.zuschnitt = vorherZuschnitt
        End Try
    End Sub

End Class
