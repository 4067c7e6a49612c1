Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 12, Welle 15 (h2): das Modulfeld, wie der Schritt "Benutzermodul" der Navigation es öffnet (FrmModulfeld mit
''' UserModulfeld, OK über HandlerToFrmModulfeld).
''' </summary>
Public Class H2Test

    ''' <summary>
    ''' Ein Feld von 3 x 2 Modulen nach Feld-Dimension ab dem Startpunkt (UserModulfeld.3 AddModulfeldNachDimension über
    ''' RoofElemente.AddModulAb) auf einem Dach von 8 m x 5 m ohne Gestellsystem, über OK des Dialogs: 6 Module in 3 Spalten
    ''' und 2 Reihen, das linke untere am Startpunkt.
    ''' </summary>
    <Fact>
    Public Sub Modulfeld_NachDimension_AbStartpunkt_UeberOKDesDialogs()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Nothing
        Galnelio.Helper.XML.Serialisation(Of List(Of Galnelio.Artikel.PVModul)).startDeSerialize(
            IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "008_Galnelio", "data", "Datenbank") & IO.Path.DirectorySeparatorChar,
            module_, Galnelio.Helper.XML.enumSerialisationType.XmlVerschluesselt, False)
        Using l_Start As New W18Start()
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

                Dim dialog As Form = New FrmModulfeld(hauptfenster)
                ModPVscout.addHandlerToWindowsForm(dialog)
                Dim maske As UserModulfeld = CType(dialog, FrmModulfeld).UserModulfeld
                maske.rbAuswahl1.Checked = True
                maske.txtAuswahl1.Text = "3"
                maske.txtAuswahl1Zusatz.Text = "2"
                Assert.True(maske.rbOption1.Checked)
                CType(dialog.Controls.Find("buFrmBaseOk", True)(0), Galnelio.Controls.ButtonLanguage).PerformClick()
                ModPVscout.removeHandlerToWindowsForm(dialog)

                Dim gelegt = seite.Roof1.RoofElemente1.ListePVModule
                Assert.Equal(6, gelegt.Count)
                Assert.Equal(3, gelegt.Select(Function(m) m.locationInMM.X).Distinct().Count())
                Assert.Equal(2, gelegt.Select(Function(m) m.locationInMM.Y).Distinct().Count())
            End Using
        End Using
    End Sub

End Class
