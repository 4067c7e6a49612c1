Imports System.Reflection
Imports Xunit

''' <summary>
''' Der Sparrenabstand der Seite "Spitzenleistung" und die Sparren des Dachs.
''' </summary>
Public Class SparrenabstandTest

    ''' <summary>
    ''' Pultdach 12 m x 8 m auf der Seite "Spitzenleistung", dort 1,2 m Sparrenabstand eingegeben: das Dach hat 120 cm
    ''' (der Leser der Seite schrieb ihn unter einem Namen, den das Dach nicht liest: es blieb bei 80 cm), und nach Füllen
    ''' und "Statik berechnen" liegen 10 Sparren (ab 30 cm alle 120 cm; mit 80 cm waren es 15).
    ''' </summary>
    <Fact>
    Public Sub Sparrenabstand_der_Seite_legt_die_Sparren()
        Dim gewaehltesDach As FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim vorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    ModPVscout.HauptfensterEventsAnbinden(hauptfenster)
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    generator.setAktiv()
                    generator.rbpPultdach.Checked = True
                    generator.NumericUpDownSparrenabstand.Value = 1.2D
                    generator.setDeaktiv()
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                    Assert.Equal(120D, ModPVscout.getAktuellesDach().AbstandDachkonstruktion_cm)
                    StatikBerechnenTest.StatikBerechnen(hauptfenster)
                    Assert.Equal(10, seite.Roof1.RoofElemente1.ListeDachkonstruktion.Count)
                End Using
            Finally
                gewaehltesDach.SetValue(Nothing, vorher)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Auf einem belegten Dach (ein Modul) 1,2 m Sparrenabstand eingegeben: beim Verlassen der Seite fragt FrmDachzeichnungReset,
    ''' was zurückgesetzt wird; "Dachkonstruktion" und OK geben dem Dach 120 cm (der Dialog stand ohne Ressourcen und ohne OK,
    ''' die Änderung fiel weg).
    ''' </summary>
    <Fact>
    Public Sub Sparrenabstand_auf_belegtem_Dach_ueber_die_Rueckfrage()
        SpitzenleistungTest.AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpPultdach.Checked = True
                ModPVscout.AktuelleDachzeichnung.ListePVModule.Add(New Galnelio.Dachzeichnung.Data.PVModul())
                generator.NumericUpDownSparrenabstand.Value = 1.2D
                Dim l_OkGezeigt As Boolean = False
                Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Dialog As FrmDachzeichnungReset In System.Windows.Forms.Application.OpenForms.OfType(Of FrmDachzeichnungReset)().ToList()
                                                       l_Dialog.chkDachkonstruktion.Checked = True
                                                       Dim l_Ok = CType(l_Dialog.Controls.Find("buFrmBaseOk", True)(0), Galnelio.Controls.ButtonLanguage)
                                                       l_OkGezeigt = l_Ok.Visible
                                                       l_Ok.PerformClick()
                                                       If l_Dialog.Visible Then l_Dialog.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    generator.setDeaktiv()
                End Using
                Assert.True(l_OkGezeigt)
                Assert.Equal(120D, ModPVscout.AktuelleDachzeichnung.AbstandDachkonstruktion_cm)
            End Sub)
    End Sub

    ''' <summary>
    ''' Pultdach ohne Module mit einem Kamin, 1,2 m Sparrenabstand, die Rückfrage mit "Sperrflächen" und OK: der Kamin ist
    ''' aus der Zeichnung und den Dachdaten (das Zurücksetzen der Module schrieb ihn vorher aus der Zeichnung in die Daten zurück).
    ''' </summary>
    <Fact>
    Public Sub Sperrflaechen_zuruecksetzen_auf_Dach_ohne_Module()
        SpitzenleistungTest.AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.AddPVDisturbObject(New PVscout.Dachzeichnung.DatenDachzeichnung().createDachobjekt(1, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin", 80, 30, 0.3D, 0.3D, 0, 1.5D, 0))
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                generator.setAktiv()
                Assert.Single(ModPVscout.AktuelleDachzeichnung.ListeDachobjekte)
                generator.NumericUpDownSparrenabstand.Value = 1.2D
                Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Dialog As FrmDachzeichnungReset In System.Windows.Forms.Application.OpenForms.OfType(Of FrmDachzeichnungReset)().ToList()
                                                       l_Dialog.chkSperrflaechen.Checked = True
                                                       CType(l_Dialog.Controls.Find("buFrmBaseOk", True)(0), Galnelio.Controls.ButtonLanguage).PerformClick()
                                                       If l_Dialog.Visible Then l_Dialog.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                End Using
                Assert.Empty(seite.Roof1.RoofElemente1.ListeStoerObjekte)
                Assert.Empty(ModPVscout.AktuelleDachzeichnung.ListeDachobjekte)
            End Sub)
    End Sub

    ''' <summary>
    ''' Ein belegtes Pultdach (ein Modul), die Seite ohne Änderung verlassen: keine Rückfrage (die Seite verglich eine neue
    ''' Dachzeichnung mit der des Projekts als Objekt, fragte also bei jedem Verlassen, was zurückgesetzt wird).
    ''' </summary>
    <Fact>
    Public Sub Gefuelltes_Dach_ohne_Aenderung_ohne_Rueckfrage()
        SpitzenleistungTest.AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpPultdach.Checked = True
                generator.setDeaktiv()
                generator.setAktiv()
                ModPVscout.AktuelleDachzeichnung.ListePVModule.Add(New Galnelio.Dachzeichnung.Data.PVModul())
                ModPVscout.AktuelleDachzeichnung.ModuleDachkantenparallel = False ' wie nach dem Öffnen: der Schalter wird nicht gespeichert
                Dim l_Gefragt As Boolean = False
                Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Dialog As FrmDachzeichnungReset In System.Windows.Forms.Application.OpenForms.OfType(Of FrmDachzeichnungReset)().ToList()
                                                       l_Gefragt = True
                                                       l_Dialog.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    generator.setDeaktiv()
                End Using
                Assert.False(l_Gefragt)
            End Sub)
    End Sub

    ''' <summary>
    ''' Pultdach gefüllt (40 Module, Zenlalio zweilagig, Sparren 0,8 m: 15), dann 1,2 m Sparrenabstand, die Rückfrage mit
    ''' "Dachkonstruktion" und OK: die Zeichnung legt 10 Sparren, "Statik berechnen" setzt die Haken auf sie (die Zeichnung
    ''' behielt ihre 15 Sparren, da sie die Dachkonstruktion nur beim Zeigen eines anderen Dachs einliest).
    ''' </summary>
    <Fact>
    Public Sub Sparrenabstand_auf_gefuelltem_Dach_legt_die_Sparren_der_Zeichnung_neu()
        ObrotorTest.AufDemDach(Of PVscout.BaseGestellsystem.Zenlalio)(False, Sub(dialog)
                                                                          Dim offen As New Queue(Of System.Windows.Forms.Control)({dialog})
                                                                          Do While offen.Count > 0
                                                                              Dim c = offen.Dequeue()
                                                                              If TypeOf c Is Zenlalio.GUI.UserGestellsystem Then CType(c, Zenlalio.GUI.UserGestellsystem).comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ZENLALIO_ZWEILAGIG
                                                                              For Each k As System.Windows.Forms.Control In c.Controls : offen.Enqueue(k) : Next
                                                                          Loop
                                                                      End Sub,
            Sub(hauptfenster, seite, dach)
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(seite.Roof1.RoofElemente1, New Object() {Nothing, EventArgs.Empty})
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Assert.Equal(15, seite.Roof1.RoofElemente1.ListeDachkonstruktion.Count)
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                generator.setAktiv()
                generator.NumericUpDownSparrenabstand.Value = 1.2D
                Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Dialog As FrmDachzeichnungReset In System.Windows.Forms.Application.OpenForms.OfType(Of FrmDachzeichnungReset)().ToList()
                                                       l_Dialog.chkDachkonstruktion.Checked = True
                                                       CType(l_Dialog.Controls.Find("buFrmBaseOk", True)(0), Galnelio.Controls.ButtonLanguage).PerformClick()
                                                       If l_Dialog.Visible Then l_Dialog.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                End Using
                StatikBerechnenTest.StatikBerechnen(hauptfenster)
                Assert.Equal(40, dach.ListePVModule.Count)
                Assert.Equal(10, seite.Roof1.RoofElemente1.ListeDachkonstruktion.Count)
            End Sub)
    End Sub

    ''' <summary>
    ''' Pultdach 12 m x 8 m mit 1,2 m Sparrenabstand und 7,5 m Gebäudehöhe gespeichert; nach Datei > Neu zeigt "Spitzenleistung"
    ''' die 0,8 m des neuen Dachs, dort 9 m, 1 m und 9 m eingegeben; das gespeicherte Projekt geöffnet: die Seite zeigt 12 m x 8 m,
    ''' 1,2 m und 7,5 m (ihr Laden schrieb die Werte in verborgene Felder, die Seite zeigte und las die vorigen; die Gebäudehöhe
    ''' schrieb keiner, das geöffnete Dach hatte 0).
    ''' </summary>
    <Fact>
    Public Sub Geoeffnetes_Dach_auf_der_Seite()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Sparrenabstand_" & Guid.NewGuid().ToString("N") & ".pvs")
        SpitzenleistungTest.AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpPultdach.Checked = True
                generator.NumericUpDownSparrenabstand.Value = 1.2D
                generator.NumericUpDownGebaeudehoehe.Value = 7.5D
                hauptfenster.ShowUserCtrl("FrmDach", False)
                ' der Standort ohne Lieferant ist nicht zu schreiben (ProjektdateiDachTest)
                ModPVscout.g_projekt.Standort = Nothing
                Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                                       If l_Form.Modal Then l_Form.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    hauptfenster.mIDateiProjektNeu.PerformClick()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Assert.Equal(0.8D, generator.NumericUpDownSparrenabstand.Value)
                    generator.NumericUpDownDachlaenge.Value = 9
                    generator.NumericUpDownSparrenabstand.Value = 1D
                    generator.NumericUpDownGebaeudehoehe.Value = 9D
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    ModPVscout.OpenProject(l_Datei, False)
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                End Using
                Assert.Equal({12D, 8D, 1.2D, 7.5D}, {generator.NumericUpDownDachlaenge.Value, generator.NumericUpDownDachbreite.Value, generator.NumericUpDownSparrenabstand.Value, generator.NumericUpDownGebaeudehoehe.Value})
            End Sub)
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>
    ''' Ein Flachdach gespeichert und geöffnet (das Öffnen macht aus seinem Sparrendach ein Betondach, das die Liste der Seite
    ''' nicht führt: sie liest Sparrendach), mit einem Modul: die Seite ohne Änderung verlassen fragt nichts (sie fragte, was
    ''' zurückgesetzt wird), mit 20 m Länge fragt sie.
    ''' </summary>
    <Fact>
    Public Sub Geoeffnetes_Flachdach_ohne_Aenderung_ohne_Rueckfrage()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Flachdach_" & Guid.NewGuid().ToString("N") & ".pvs")
        SpitzenleistungTest.AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpFlachdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                ModPVscout.g_projekt.Standort = Nothing
                Assert.True(Galnelio.Helper.XML.Serialisierer.Speichere(l_Datei, ModPVscout.g_projekt, Galnelio.Helper.XML.enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
                Dim l_Gefragt As Integer = 0
                Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                                       If TypeOf l_Form Is FrmDachzeichnungReset Then l_Gefragt += 1
                                                       If l_Form.Modal Then l_Form.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    ModPVscout.OpenProject(l_Datei, False)
                    ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                    Assert.Equal(Galnelio.Typ.Dachkonstruktion.BETONDACH, ModPVscout.AktuelleDachzeichnung.Dachkonstruktion)
                    ModPVscout.g_projekt.Windlastzone = Galnelio.Standort.Typ.Windlastzone.WLZ_DE_1 ' die Lasten des Flachdachs nehmen die Zone des ungeschriebenen Standorts
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    ModPVscout.AktuelleDachzeichnung.ListePVModule.Add(New Galnelio.Dachzeichnung.Data.PVModul())
                    generator.setDeaktiv()
                    Assert.Equal(0, l_Gefragt)
                    generator.setAktiv()
                    generator.NumericUpDownDachlaenge.Value = 20
                    generator.setDeaktiv()
                End Using
                Assert.Equal(1, l_Gefragt)
            End Sub)
        IO.File.Delete(l_Datei)
    End Sub

End Class
