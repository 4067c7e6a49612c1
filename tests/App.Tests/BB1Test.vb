Imports System.Drawing
Imports Xunit

''' <summary>
''' Issue 22 im laufenden Programm: die Leiste der Dachzeichnung und die Regeln der Dateien, die alle Seiten lesen.
''' </summary>
Public Class BB1Test

    ''' <summary>
    ''' Der Monatsschatten aus der Leiste der Dachzeichnung (menuItemMonatsschatten, ein Monat darunter) erreicht über das
    ''' Hauptfenster die Zeichnung, ein Kamin wirft Schatten, nur der gewählte Monat ist abgehakt; "Schatten entfernen"
    ''' (tsmiSchattenEntfernen) nimmt sie weg und die Haken ab.
    ''' </summary>
    <Fact>
    Public Sub Monatsschatten_aus_der_Leiste_und_entfernt()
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
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(1800, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(1800, 1100)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 1100))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)
                seite.AddPVDisturbObject(daten.createDachobjekt(1, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin", 80, 30, 0.3D, 0.3D, 0, 1.5D, 0))

                menue.mitVerschattungMonatsschattenJuni.PerformClick()
                menue.mitVerschattungMonatsschattenDezember.PerformClick()
                Assert.NotEmpty(seite.Roof1.RoofElemente1.getSchatten())
                Assert.Equal({"mitVerschattungMonatsschattenDezember"}, menue.menuItemMonatsschatten.DropDownItems.OfType(Of System.Windows.Forms.ToolStripMenuItem)().Where(Function(m) m.Checked).Select(Function(m) m.Name).ToArray())

                menue.tsmiSchattenEntfernen.PerformClick()
                Assert.Null(seite.Roof1.RoofElemente1.getSchatten())
                Assert.DoesNotContain(menue.menuItemMonatsschatten.DropDownItems.OfType(Of System.Windows.Forms.ToolStripMenuItem)(), Function(m) m.Checked)
            End Using
        End Using
    End Sub

End Class
