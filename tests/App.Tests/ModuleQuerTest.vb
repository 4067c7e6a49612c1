' Builds the main window in-process, sets a 9 x 6 mono-pitch roof and places a 4 x 2 field of 400
' Wp modules through the module-field dialog. It then fills the roof in landscape twice: first
' through the private context-menu handler, called by reflection, and then through the page's
' addModuleQuer. The first fill must add modules beyond the 8 and leave every module wider than
' high. The second call must leave the count unchanged. The private static SelektiertesDachID is
' saved first and written back in Finally, so later tests start from the same roof selection.
Imports System.Drawing
Imports Xunit
Imports System.Windows.Forms

''' <summary>
''' "Module quer" auf ein Pultdach von 9 m x 6 m, das schon ein Feld von 4 x 2 Modulen trägt: erst über das Kontextmenü
''' (AddModulQuerformatVollItem), dann über die Seite (UserDachZeichnung.addModuleQuer, RoofElemente.AddModulQuerOderLaengs);
''' die freie Fläche (UpdateFreeRegion) wird dabei mit den Flächen der vorhandenen Module gebildet, und das Dach wird quer belegt.
''' </summary>
Public Class ModuleQuerTest

    <Fact>
    Public Sub ModuleQuer_AufEinDachMitModulen()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        ' module_ is filled through its argument from the encrypted XML module database, found
        ' five directories above the test output folder.
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        ' GetValue(Nothing) works because the field is static.
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New Programmstart()
          ' The Try sits inside the Using, so the selection is restored before Programmstart is
          ' disposed.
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
                ' Roof type and size are set on the generator page before switching to the roof
                ' page, which then draws that roof.
                generator.rbpPultdach.Checked = True
                generator.NumericUpDownDachlaenge.Value = 9
                generator.NumericUpDownDachbreite.Value = 6
                hauptfenster.ShowUserCtrl("FrmDach", False)
                ' Processes pending window messages so the roof page is shown before it is read as
                ' AktivesModul.
                System.Windows.Forms.Application.DoEvents()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                ' Find returns Nothing if no module has exactly 400 Wp.
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)

                ' ein Feld von 4 x 2 Modulen über den Dialog des Schritts "Benutzermodul"
                Dim dialog As Form = New FrmModulfeld(hauptfenster)
                ModPVscout.addHandlerToWindowsForm(dialog)
                Dim maske As UserModulfeld = CType(dialog, FrmModulfeld).UserModulfeld
                maske.rbAuswahl1.Checked = True
                maske.txtAuswahl1.TextValue = "4"
                maske.txtAuswahl1Zusatz.TextValue = "2"
                ' Controls.Find searches nested controls by name; indexing (0) throws if the OK
                ' button is not found.
                CType(dialog.Controls.Find("buFrmBaseOk", True)(0), Galnelio.Controls.ButtonLanguage).PerformClick()
                ModPVscout.removeHandlerToWindowsForm(dialog)
                ' 4 columns x 2 rows = 8 modules.
                Assert.Equal(8, seite.Roof1.RoofElemente1.ListePVModule.Count)

                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                ' The handler gets the sender Nothing and EventArgs.Empty, the same arguments a
                ' menu click supplies.
                GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulQuerformatVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(elemente, New Object() {Nothing, EventArgs.Empty})
                ' This count is kept to compare after the second landscape fill.
                Dim quer As Integer = elemente.ListePVModule.Count
                Assert.True(quer > 8)
                Assert.All(elemente.ListePVModule, Sub(m) Assert.True(m.sizeInMM.Width > m.sizeInMM.Height))

                ' The roof is already filled in landscape, so the asserts expect this call to add
                ' nothing and to keep every module landscape.
                seite.addModuleQuer()
                Assert.Equal(quer, elemente.ListePVModule.Count)
                Assert.All(elemente.ListePVModule, Sub(m) Assert.True(m.sizeInMM.Width > m.sizeInMM.Height))
            End Using
          Finally
            gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
          End Try
        End Using
    End Sub

End Class
