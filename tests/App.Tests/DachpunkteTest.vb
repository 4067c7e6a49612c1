Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Die Eckpunkte des Dachumrisses in der Gestellsystemansicht der Seite "Dachmaße" (Pultdach 12 m x 8 m der Seite
''' "Spitzenleistung", Eckpunkte in cm (0,800) (0,0) (1200,0) (1200,800), gezeichnet im Zoom der Seite).
''' </summary>
Public Class DachpunkteTest

    ''' <summary>Die Seite Dachmaße in der Gestellsystemansicht (Menüleiste der Zeichnung), wie der Anwender sie öffnet.</summary>
    Private Shared Sub InDerGestellsystemansicht(ByVal p_Pruefung As Action(Of FrmMain, Galnelio.Dachzeichnung.RoofElemente))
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
                    generator.rbpPultdach.Checked = True
                    hauptfenster.ShowUserCtrl("FrmDach", False)
                    Application.DoEvents()
                    hauptfenster.MainFrame.menuUserDachzeichnung.menuItemGestellsystemAnsicht.PerformClick()
                    Application.DoEvents()
                    p_Pruefung(hauptfenster, DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente1)
                End Using
            Finally
                gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
            End Try
        End Using
    End Sub

    ''' <summary>Die Pixel einer Länge in cm im Zoom der Zeichnung.</summary>
    Private Shared Function Px(ByVal p_Zeichnung As Galnelio.Dachzeichnung.RoofElemente, ByVal p_cm As Single) As Integer
        Return CInt(p_cm * p_Zeichnung.ScaleFactor)
    End Function

    ''' <summary>Ein Klick mit der linken Taste auf die Zeichnung (Pixel), wie die Zeichenebene ihn weitergibt.</summary>
    Private Shared Sub Klick(ByVal p_Zeichnung As Galnelio.Dachzeichnung.RoofElemente, ByVal p_X As Integer, ByVal p_Y As Integer)
        p_Zeichnung.RoofElemente_MouseMove(p_Zeichnung, New MouseEventArgs(MouseButtons.None, 0, p_X, p_Y, 0))
        p_Zeichnung.RoofElemente_MouseDown(p_Zeichnung, New MouseEventArgs(MouseButtons.Left, 1, p_X, p_Y, 0))
        p_Zeichnung.RoofElemente_MouseUp(p_Zeichnung, New MouseEventArgs(MouseButtons.Left, 1, p_X, p_Y, 0))
    End Sub

    ''' <summary>Ob an der Stelle (Pixel) der Zeichenebene ein Punkt gemalt ist (schwarz, ausgewählt rot).</summary>
    Private Shared Function IstPunkt(ByVal p_Zeichnung As Galnelio.Dachzeichnung.RoofElemente, ByVal p_X As Integer, ByVal p_Y As Integer) As Boolean
        Dim farbe As Integer = DirectCast(p_Zeichnung.Zeichenebene.Image, Bitmap).GetPixel(p_X, p_Y).ToArgb()
        Return farbe = Color.Black.ToArgb() OrElse farbe = Color.Red.ToArgb()
    End Function

    ''' <summary>
    ''' Die Eckpunkte sind gezeichnet (schwarz, der angeklickte rot), und ein Klick auf eine Ecke zeigt ihre Lage in der
    ''' Positionseingabe des Hauptfensters. Vorher hatten die Punkte keine Größe und keine Farbe, die Maus fand keinen,
    ''' und die Positionseingabe lag in keinem Fenster.
    ''' </summary>
    <Fact>
    Public Sub Eckpunkt_ist_gezeichnet_und_zeigt_beim_Klick_seine_Lage()
        InDerGestellsystemansicht(
            Sub(hauptfenster, zeichnung)
                Assert.True(IstPunkt(zeichnung, 1, Px(zeichnung, 800) - 1))

                Klick(zeichnung, 2, 2)

                Assert.Equal(1, zeichnung.GetSelectedRoofpoint())
                Assert.Equal(Color.Red.ToArgb(), DirectCast(zeichnung.Zeichenebene.Image, Bitmap).GetPixel(1, 1).ToArgb())
                Assert.Same(hauptfenster, hauptfenster.Main_Fenster.ParentForm)
                Assert.Equal(0D, CDec(hauptfenster.Main_Fenster.labX.Text))
                Assert.Equal(800D, CDec(hauptfenster.Main_Fenster.labY.Text))
            End Sub)
    End Sub

    ''' <summary>
    ''' X und Y in der Positionseingabe und Übernehmen setzen die angeklickte Ecke; der Umriss, die Punkte und die Daten,
    ''' die das Projekt speichert, folgen ihr. Vorher blieb alles, wie es war.
    ''' </summary>
    <Fact>
    Public Sub Uebernehmen_setzt_die_Ecke()
        InDerGestellsystemansicht(
            Sub(hauptfenster, zeichnung)
                Klick(zeichnung, 2, 2)
                hauptfenster.Main_Fenster.labX.Text = "100"
                hauptfenster.Main_Fenster.labY.Text = "700"
                hauptfenster.Main_Fenster.buAktualisieren.PerformClick()

                Assert.Equal(New PointF(100, 100), zeichnung.Dacheckpunkte_cm(1))
                Assert.Equal(New Point(1000, 1000), zeichnung.RoofpointsControls(1).positionInMM)
                Assert.Equal(Color.Red.ToArgb(), DirectCast(zeichnung.Zeichenebene.Image, Bitmap).GetPixel(Px(zeichnung, 100), Px(zeichnung, 100)).ToArgb())
                Dim daten As Galnelio.Dachzeichnung.Data.Dachzeichnung = zeichnung.toDatenDachzeichnung(New Galnelio.Dachzeichnung.Data.Dachzeichnung(), False, False)
                Assert.Contains(daten.ListeDachEckpunkte, Function(p) p.DirektePosition_mm = New PointF(1000, 7000))
            End Sub)
    End Sub

    ''' <summary>
    ''' Ein Punkt, den das Kontextmenü des Daches hinzufügt oder löscht, erscheint auf der Zeichnung oder verschwindet
    ''' von ihr. Vorher änderte sich nur die Liste der Ecken.
    ''' </summary>
    <Fact>
    Public Sub Punkt_aus_dem_Menue_des_Daches_erscheint_und_verschwindet()
        InDerGestellsystemansicht(
            Sub(hauptfenster, zeichnung)
                Dim menue As Func(Of String, Reflection.MethodInfo) = Function(n) GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod(n, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                Klick(zeichnung, 2, 2)
                zeichnung.RoofElemente_MouseMove(zeichnung, New MouseEventArgs(MouseButtons.None, 0, Px(zeichnung, 400), Px(zeichnung, 300), 0))
                menue("AddRoofpointItem_Click").Invoke(zeichnung, New Object() {Nothing, EventArgs.Empty})

                Assert.Equal(5, zeichnung.RoofpointsControls.Count)
                Assert.True(IstPunkt(zeichnung, Px(zeichnung, 400), Px(zeichnung, 300)))

                Klick(zeichnung, Px(zeichnung, 400), Px(zeichnung, 300))
                menue("DeleteRoofpointItem_Click").Invoke(zeichnung, New Object() {Nothing, EventArgs.Empty})

                Assert.Equal(4, zeichnung.RoofpointsControls.Count)
                Assert.False(IstPunkt(zeichnung, Px(zeichnung, 400), Px(zeichnung, 300)))
            End Sub)
    End Sub

    ''' <summary>
    ''' Eine Ecke, mit der Maus gezogen, liegt, wo sie losgelassen wird, und der Umriss folgt ihr. Vorher brach das
    ''' Loslassen beim Leeren der Spur ab, und die Ecke blieb, wo sie war.
    ''' </summary>
    <Fact>
    Public Sub Gezogene_Ecke_liegt_wo_sie_losgelassen_wird()
        InDerGestellsystemansicht(
            Sub(hauptfenster, zeichnung)
                zeichnung.RoofElemente_MouseMove(zeichnung, New MouseEventArgs(MouseButtons.None, 0, 2, 2, 0))
                zeichnung.RoofElemente_MouseDown(zeichnung, New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
                zeichnung.RoofElemente_MouseMove(zeichnung, New MouseEventArgs(MouseButtons.Left, 0, 2 + Px(zeichnung, 100), 2 + Px(zeichnung, 50), 0))
                zeichnung.RoofElemente_MouseUp(zeichnung, New MouseEventArgs(MouseButtons.Left, 1, 2 + Px(zeichnung, 100), 2 + Px(zeichnung, 50), 0))

                ' auf ein Pixel genau
                Assert.InRange(zeichnung.Dacheckpunkte_cm(1).X, 100 - 1 / zeichnung.ScaleFactor, 100 + 1 / zeichnung.ScaleFactor)
                Assert.InRange(zeichnung.Dacheckpunkte_cm(1).Y, 50 - 1 / zeichnung.ScaleFactor, 50 + 1 / zeichnung.ScaleFactor)
                Assert.True(IstPunkt(zeichnung, Px(zeichnung, 100), Px(zeichnung, 50)))
            End Sub)
    End Sub

End Class
