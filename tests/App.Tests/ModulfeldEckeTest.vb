' Uses the same main-window setup as the landscape test, but keeps the default roof size. It
' requests a 3 x 2 field through the module-field dialog with a start position of bottom-left and
' confirms with OK. The check counts 6 modules, 3 distinct X positions and 2 distinct Y positions,
' which shows the modules form 3 columns and 2 rows rather than merely the right total.
' SelectedDachID is saved and restored around the run.
Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Das Modulfeld des Schritts "Benutzermodul" (FrmModulfeld mit UserModulfeld) nach Feld-Dimension ab einer Ecke des Dachs.
''' </summary>
Public Class ModulfeldEckeTest

    ''' <summary>
    ''' Ein Feld von 3 x 2 Modulen nach Feld-Dimension ab der Ecke links unten (UserModulfeld.3 AddModulfeldNachDimension über
    ''' RoofElemente.AddModulNachDimension) auf dem Pultdach der Seite "Spitzenleistung" ohne Gestellsystem, über OK des Dialogs:
    ''' 6 Module in 3 Spalten und 2 Reihen (das Aufheben der Auswahl davor rief sich ohne Ende selbst, StackOverflowException).
    ''' </summary>
    <Fact>
    Public Sub Modulfeld_NachDimension_AbEcke_UeberOKDesDialogs()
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
                hauptfenster.Size = New Size(1260, 990)
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim generator = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                generator.setAktiv()
                ' No roof length or width is set here, so the page's defaults decide the roof
                ' size.
                generator.rbpPultdach.Checked = True
                hauptfenster.ShowUserCtrl("FrmDach", False)
                System.Windows.Forms.Application.DoEvents()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                ' The module used for the field must be set before the dialog runs; Find returns
                ' Nothing without a 400 Wp module.
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)

                Dim dialog As Form = New FrmModulfeld(hauptfenster)
                ModPVscout.addHandlerToWindowsForm(dialog)
                Dim maske As UserModulfeld = CType(dialog, FrmModulfeld).UserModulfeld
                maske.rbAuswahl1.Checked = True
                maske.txtAuswahl1.TextValue = "3"
                maske.txtAuswahl1Zusatz.TextValue = "2"
                maske.rbOption2.Checked = True
                ' The entry is appended, so selecting index 0 picks LINKSUNTEN only when the combo
                ' box starts empty.
                maske.cbStartPosition.Items.Add(Galnelio.Dachzeichnung.Typ.StartPosition.LINKSUNTEN)
                maske.cbStartPosition.SelectedIndex = 0
                CType(dialog.Controls.Find("buFrmBaseOk", True)(0), Galnelio.Controls.ButtonLanguage).PerformClick()
                ModPVscout.removeHandlerToWindowsForm(dialog)

                Dim gelegt = seite.Roof1.RoofElemente1.ListePVModule
                Assert.Equal(6, gelegt.Count)
                ' Three distinct X coordinates mean three columns, e.g. the 6 modules share X
                ' values in pairs.
                Assert.Equal(3, gelegt.Select(Function(m) m.locationInMM.X).Distinct().Count())
                ' Two distinct Y coordinates mean two rows of three.
                Assert.Equal(2, gelegt.Select(Function(m) m.locationInMM.Y).Distinct().Count())
            End Using
          Finally
            ' Restores the roof selection even if an assert above failed.
            gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
          End Try
        End Using
    End Sub

End Class
