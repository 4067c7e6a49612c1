Imports System.Drawing
Imports Xunit

''' <summary>
''' Die Werkzeugleiste der Strangverschaltung (UserMainFrame legt sie über der Dachzeichnung der Seite an,
''' FrmMain_Methods_GUI hängt das Hauptfenster an ihre Ereignisse).
''' </summary>
Public Class B7Test

    Private Shared Sub Klicke(ByVal p_Menue As GUI.Auslegung.UserMenuStrangverschaltung, ByVal p_Eintrag As String)
        Dim eintrag As System.Windows.Forms.ToolStripItem = CType(GetType(GUI.Auslegung.UserMenuStrangverschaltung).GetProperty(p_Eintrag, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(p_Menue), System.Windows.Forms.ToolStripItem)
        eintrag.PerformClick()
    End Sub

    ''' <summary>"Zoom +" erreicht über das Hauptfenster die Zeichnung der Seite: ihr Maßstab wächst.
    ''' "Kabelansicht" schaltet die Zeichnung auf die Verkabelungsebene.</summary>
    <Fact>
    Public Sub Strangverschaltungsmenue_ZoomUndKabelansicht_ErreichenDieZeichnung()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                Dim seite As GUI.Auslegung.UserStrangverschaltung = DirectCast(hauptfenster.AktivesModul, GUI.Auslegung.UserStrangverschaltung)
                Dim menue As GUI.Auslegung.UserMenuStrangverschaltung = seite.Roof1.Parent.Controls.OfType(Of GUI.Auslegung.UserMenuStrangverschaltung)().Single()

                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(1800, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(1800, 1100)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, 1100))}
                seite.Roof1.Zeichnung.RoofEinlesen(daten)
                Dim massstab As Single = seite.Roof1.Zeichnung.ScaleFactor
                Klicke(menue, "menuItemZoomPlus")
                Assert.True(seite.Roof1.Zeichnung.ScaleFactor > massstab)

                Klicke(menue, "menuItemKabelansicht")
                Assert.Equal(Galnelio.Dachzeichnung.enumDachModus.StrangverschaltungVekabelungsEbene, seite.Roof1.Zeichnung.DachModus)
            End Using
        End Using
    End Sub

End Class
