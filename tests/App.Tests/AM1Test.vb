Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 15, wave 16 (am1): Obrotor Mach 1 auf dem Flachdach im laufenden Programm, wie auf dem Bildschirm gesehen.
''' </summary>
Public Class AM1Test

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

                X1Test.StatikBerechnen(hauptfenster)
                Assert.NotEmpty(elemente.ListeSchienen)
            End Sub)
    End Sub

    ''' <summary>
    ''' Das Flachdach der Seite "Spitzenleistung" (a = 12 m, b = 8 m) oder ihr Pultdach (p_Flachdach False, Vorgabemaße) mit dem
    ''' 400-W-Modul der Datenbank, im Schritt "Dachhaken"
    ''' (FrmGestellsystem, wie UserSubNavItem.SetActive ihn öffnet) der Hersteller T gewählt, p_Pruefe sieht den Rahmen, dann OK;
    ''' p_Danach bekommt Hauptfenster, Dachzeichnung und Dach.
    ''' </summary>
    Friend Shared Sub AufDemDach(Of T As PVscout.Dachzeichnung.BaseGestellsystem)(ByVal p_Flachdach As Boolean, ByVal p_Pruefe As Action(Of FrmGestellsystem),
            ByVal p_Danach As Action(Of FrmMain, GUI.PVGenerator.UserDachZeichnung, PVscout.Dachzeichnung.DatenDachzeichnung))
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New W18Start()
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

End Class
