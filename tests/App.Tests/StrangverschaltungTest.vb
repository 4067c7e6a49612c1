Imports System.Drawing
Imports Xunit

''' <summary>
''' Planen > Strangverschaltung: die Seite, ihre Zeichnung und ihre Werkzeugleiste.
''' </summary>
Public Class StrangverschaltungTest
    ' Die Werkzeugleiste der Strangverschaltung (UserMainFrame legt sie über der Dachzeichnung der Seite an,
    ' FrmMain_Methods_GUI hängt das Hauptfenster an ihre Ereignisse).
    Private Shared Sub Klicke(ByVal p_Menue As GUI.Auslegung.UserMenuStrangverschaltung, ByVal p_Eintrag As String)
        Dim eintrag As System.Windows.Forms.ToolStripItem = CType(GetType(GUI.Auslegung.UserMenuStrangverschaltung).GetProperty(p_Eintrag, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(p_Menue), System.Windows.Forms.ToolStripItem)
        eintrag.PerformClick()
    End Sub

    ''' <summary>"Zoom +" erreicht über das Hauptfenster die Zeichnung der Seite: ihr Maßstab wächst.
    ''' "Kabelansicht" schaltet die Zeichnung auf die Verkabelungsebene.</summary>
    <Fact>
    Public Sub Strangverschaltungsmenue_ZoomUndKabelansicht_ErreichenDieZeichnung()
        Using l_Start As New Programmstart()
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

    ' Planen > Strangverschaltung für ein Dach mit 20 Modulen zu 400 W, nach der Auslegung (wie AuslegungStartenTest):
    ' die Seite holt beim Zeigen ihre Daten über das Hauptfenster (FrmMain.eventGeneratorDatenHolen,
    ' ModPVscout) und verschaltet ein noch unverschaltetes Dach mit der Kombination des Projekts; ihre Zeichnung liest das Dach mit
    ' seinen Strängen ein.

    <Fact>
    Public Sub Strangverschaltung_zeigt_das_Dach_mit_seinen_Straengen()
        AuslegungStartenTest.plane(False,
            Sub(hauptfenster As FrmMain, dach As PVscout.Dachzeichnung.DatenDachzeichnung)
                hauptfenster.ShowUserCtrl("userVorschlagWRAuslegung1", False)
                ' der Vorschlag der Auswahl schreibt seine Stränge ins Dach: dessen Module zählen als verschaltet
                Assert.Equal(20, dach.getAnzahlModuleVerschaltet())

                hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                Dim seite As GUI.Auslegung.UserStrangverschaltung = DirectCast(hauptfenster.AktivesModul, GUI.Auslegung.UserStrangverschaltung)
                Assert.Same(dach, seite.Roof1.DatenZeichnung)
                Assert.All(dach.ListePVModule, Sub(m) Assert.True(m.StrangNummerFortlaufend > 0))
                ' die Zeichnung der Seite hat das Dach mit seinen 20 Modulen und ihren Strängen eingelesen
                Assert.Equal(20, seite.Roof1.RoofElemente1.ListePVModule.Count)
                Assert.All(seite.Roof1.RoofElemente1.ListePVModule, Sub(m) Assert.True(m.StrangNummerFortlaufend > 0))
            End Sub)
    End Sub

    ' Planen > Strangverschaltung für ein schon verschaltetes Dach (zwei Stränge zu 10 Modulen): die Zeichnung der Seite malt
    ' jedes Modul in der Farbe seines Strangs (PVModul.drawStrangverschaltung), nicht im Modulbild der Modulansicht.

    <Fact>
    Public Sub Strangansicht_malt_die_Module_in_der_Farbe_ihres_Strangs()
        Dim dachFeld As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim dachVorher As Object = dachFeld.GetValue(Nothing)
        Dim farben As Drawing.Color() = {Drawing.Color.FromArgb(255, 200, 0, 0), Drawing.Color.FromArgb(255, 0, 150, 0)}
        Using l_Start As New Programmstart()
            Try
                Dim modul As New Galnelio.Artikel.PVModul()
                modul.Pmpp_W = 400D
                modul.Laenge_mm = 1722D
                modul.Breite_mm = 1134D
                ModPVscout.g_projekt = New Projekt()
                Dim dach As New Global.PVscout.Dachzeichnung.DatenDachzeichnung()
                dach.PVModul = modul
                dach.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New Drawing.PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New Drawing.PointF(12000, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New Drawing.PointF(12000, 4000)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New Drawing.PointF(0, 4000))}
                For i As Integer = 0 To 19
                    Dim x As Single = CSng((i Mod 10) * 1.134)
                    Dim y As Single = CSng((i \ 10) * 1.722)
                    Dim m As New Galnelio.Dachzeichnung.Data.PVModul()
                    m.ID = i + 1
                    m.IstHochkant = True
                    m.ListeEckpunkteVonLinksUnten_m = New List(Of Drawing.PointF) From {New Drawing.PointF(x, y), New Drawing.PointF(x + 1.134F, y), New Drawing.PointF(x + 1.134F, y + 1.722F), New Drawing.PointF(x, y + 1.722F)}
                    ' Modul i liegt im Strang i \ 10 des ersten Wechselrichters
                    m.IstVerschaltet = True
                    m.StrangNummerFortlaufend = i \ 10 + 1
                    m.StrangNummerWR = i \ 10
                    m.WRNummer = 0
                    m.StrangColor = farben(i \ 10).ToArgb()
                    dach.ListePVModule.Add(m)
                Next
                Dim daecher As New DaecherListe()
                daecher.Add(dach)
                ModPVscout.g_projekt.Daecherliste = daecher
                ModPVscout.setzeSelektiertesDachID(dach.ID)

                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                    Dim seite As GUI.Auslegung.UserStrangverschaltung = DirectCast(hauptfenster.AktivesModul, GUI.Auslegung.UserStrangverschaltung)
                    Dim zeichnung As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                    Assert.Equal(20, zeichnung.ListePVModule.Count)
                    zeichnung.UpdateRoofElemente()
                    For Each m As Galnelio.Dachzeichnung.Controls.PVModul In zeichnung.ListePVModule
                        Dim bild As New Drawing.Bitmap(m.ModulBild)
                        ' die Mitte des Modulbilds hat die Farbe seines Strangs
                        Assert.Equal(farben(m.StrangNummerFortlaufend - 1).ToArgb(), bild.GetPixel(bild.Width \ 2, bild.Height \ 2).ToArgb())
                    Next
                End Using
            Finally
                dachFeld.SetValue(Nothing, dachVorher)
            End Try
        End Using
    End Sub

End Class
