Imports System.Drawing
Imports Xunit
Imports System.Windows.Forms
Imports Galnelio.Zeichnung.Verschattung

''' <summary>
''' Die Verschattung der Dachzeichnung: Jahres- und Monatsschatten aus Menü und Leisten, ihre Legende.
''' </summary>
Public Class VerschattungTest
    ' Im laufenden Programm: das Flachdach der Seite "Spitzenleistung", der Jahresschatten aus der Leiste der
    ' Dachzeichnung und seine Legende.
    ''' <summary>
    ''' Das Hauptfenster auf der Seite der Dachzeichnung, ihr Dach 1,8 m x 1,1 m mit einem Kamin von 30 x 30 cm bei
    ''' (80, 30) cm, mit p_Gross 8 m x 5 m mit einem Kamin von 60 x 60 cm bei (650, 380) cm (Standort 50° N, 15° O);
    ''' p_Pruefe bekommt das Hauptfenster und die Seite.
    ''' </summary>
    Friend Shared Sub MitKaminDach(ByVal p_Pruefe As Action(Of FrmMain, GUI.PVGenerator.UserDachZeichnung), Optional ByVal p_Gross As Boolean = False)
        Using l_Start As New Programmstart()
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
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint) From {
                    New Galnelio.Dachzeichnung.Data.RoofPoint(0, "", New PointF(0, 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(1, "", New PointF(If(p_Gross, 8000, 1800), 0)),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(2, "", New PointF(If(p_Gross, 8000, 1800), If(p_Gross, 5000, 1100))),
                    New Galnelio.Dachzeichnung.Data.RoofPoint(3, "", New PointF(0, If(p_Gross, 5000, 1100)))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)
                If p_Gross Then
                    seite.AddPVDisturbObject(daten.createDachobjekt(1, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin", 650, 380, 0.6D, 0.6D, 0, 1.5D, 0))
                Else
                    seite.AddPVDisturbObject(daten.createDachobjekt(1, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin", 80, 30, 0.3D, 0.3D, 0, 1.5D, 0))
                End If
                p_Pruefe(hauptfenster, seite)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Der Jahresschatten aus der Leiste der Dachzeichnung: ihr Eintrag menuItemJahresschatten (der Klick
    ''' menuItemJahresschatten_Click hing an einem zweiten, eigenen Eintrag ohne Bild) erreicht das Hauptfenster, ein Kamin
    ''' wirft Schatten; die Legende (tsmiSchattenLegendeAnzeigen) steht danach ganz unter der Leiste im Menü.
    ''' </summary>
    <Fact>
    Public Sub Jahresschatten_aus_der_Leiste_mit_Legende()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung
                Assert.Contains(menue.menuItemJahresschatten, menue.iconLeiste.Items.Cast(Of System.Windows.Forms.ToolStripItem)())
                menue.menuItemJahresschatten.PerformClick()
                Assert.NotEmpty(seite.Roof1.RoofElemente1.getSchatten())

                menue.tsmiSchattenLegendeAnzeigen.PerformClick()
                Dim legende As FrmSchattenLegende = menue.Controls.OfType(Of FrmSchattenLegende)().Single()
                Assert.True(legende.Top >= menue.iconLeiste.Bottom AndAlso legende.Bottom <= menue.Height)
                legende.Close()
                Assert.Equal(menue.iconLeiste.Bottom, menue.Height)
            End Sub)
    End Sub

    ' Im laufenden Programm: die Leiste der Dachzeichnung und die Regeln der Dateien, die alle Seiten lesen.

    ''' <summary>
    ''' Der Monatsschatten aus der Leiste der Dachzeichnung (menuItemMonatsschatten, ein Monat darunter) erreicht über das
    ''' Hauptfenster die Zeichnung, ein Kamin wirft Schatten, nur der gewählte Monat ist abgehakt; "Schatten entfernen"
    ''' (tsmiSchattenEntfernen) nimmt sie weg und die Haken ab.
    ''' </summary>
    <Fact>
    Public Sub Monatsschatten_aus_der_Leiste_und_entfernt()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung
                menue.mitVerschattungMonatsschattenJuni.PerformClick()
                menue.mitVerschattungMonatsschattenDezember.PerformClick()
                Assert.NotEmpty(seite.Roof1.RoofElemente1.getSchatten())
                Assert.Equal({"mitVerschattungMonatsschattenDezember"}, menue.menuItemMonatsschatten.DropDownItems.OfType(Of System.Windows.Forms.ToolStripMenuItem)().Where(Function(m) m.Checked).Select(Function(m) m.Name).ToArray())

                menue.tsmiSchattenEntfernen.PerformClick()
                Assert.Null(seite.Roof1.RoofElemente1.getSchatten())
                Assert.DoesNotContain(menue.menuItemMonatsschatten.DropDownItems.OfType(Of System.Windows.Forms.ToolStripMenuItem)(), Function(m) m.Checked)
            End Sub)
    End Sub

    ' Im laufenden Programm: die Leiste der Strangverschaltung (UserMenuStrangverschaltung) und was nichts öffnet.

    ''' <summary>
    ''' Der Monatsschatten aus der Leiste der Strangverschaltung (ein Monat unter menuItemMonatsschatten) erreicht über
    ''' das Hauptfenster die Zeichnung der Seite (Roof1): ein Kamin des Dachs wirft Schatten, der gewählte Monat ist
    ''' gesperrt; "Schatten entfernen" nimmt sie weg und gibt die Monate wieder frei; der Jahresschatten zeichnet sie neu.
    ''' </summary>
    <Fact>
    Public Sub Monatsschatten_und_Jahresschatten_aus_der_Leiste_der_Strangverschaltung()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, dachseite)
                hauptfenster.ShowUserCtrl("AuslegungStrangverschaltung", False)
                Dim seite As GUI.Auslegung.UserStrangverschaltung = DirectCast(hauptfenster.AktivesModul, GUI.Auslegung.UserStrangverschaltung)
                Dim menue As GUI.Auslegung.UserMenuStrangverschaltung = hauptfenster.MainFrame.menuUserStrangverschaltung
                ' Das Dach mit dem Kamin, wie die Dachzeichnung es hält, auf der Zeichnung der Seite.
                Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = dachseite.Roof1.getDatenDachzeichnung(dachseite.Roof1.DatenZeichnung, False, True)
                seite.Roof1.setDaten(dach)
                seite.Roof1.importDatenAusDatenDachzeichnung(dach)

                menue.mitVerschattungMonatsschattenDezember.PerformClick()
                Assert.NotEmpty(seite.Roof1.RoofElemente1.getSchatten())
                Assert.False(menue.mitVerschattungMonatsschattenDezember.Enabled)

                menue.tsmiSchattenEntfernen.PerformClick()
                Assert.Null(seite.Roof1.RoofElemente1.getSchatten())
                Assert.True(menue.mitVerschattungMonatsschattenDezember.Enabled)

                menue.menuItemJahresschatten.PerformClick()
                Assert.NotEmpty(seite.Roof1.RoofElemente1.getSchatten())
            End Sub)
    End Sub

    ' Die Schattenlegende im Menü der Dachzeichnung, Störobjekte und Modulfeld.

    ''' <summary>
    ''' Das Menü der Dachzeichnung, wie die Navigation es zeigt: das Aufklappen der Schattenlegende hakt die Winkel nach den
    ''' Einstellungen an, "Legende anzeigen" legt die Legende mit den Schattenfarben der Einstellungen ins Menü (ohne einen
    ''' abgeschalteten Winkel), ein zweiter Klick schließt sie.
    ''' </summary>
    <Fact>
    Public Sub Schattenlegende_AnzeigenUndSchliessen()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_SettingsApplication = New Galnelio.Settings() With {.SchattenWinkel45 = False}
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                hauptfenster.Show()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = seite.Controls.OfType(Of GUI.PVGenerator.UserMenuDachzeichnung)().Single()

                menue.tsmiLegendeSchatten.ShowDropDown()
                Assert.True(menue.tsmiSchattenSehrHoch.Checked)
                Assert.False(menue.tsmiSchattenHoch.Checked)
                menue.tsmiLegendeSchatten.HideDropDown()

                menue.tsmiSchattenLegendeAnzeigen.PerformClick()
                Dim legende As FrmSchattenLegende = menue.Controls.OfType(Of FrmSchattenLegende)().Single()
                Assert.True(legende.Visible)
                Assert.Equal(ModPVscout.g_SettingsApplication.VerschattungSchattenfarbeSonnenstandNormal, legende.panFarbe3.BackColor)
                Assert.True(legende.panFarbe1.Visible)
                Assert.False(legende.panFarbe2.Visible)

                menue.tsmiSchattenLegendeAnzeigen.PerformClick()
                Assert.Empty(menue.Controls.OfType(Of FrmSchattenLegende)())
            End Using
        End Using
    End Sub

    ' Im laufenden Programm: die mitgelieferte Moduldatenbank in der Modulauswahl, der
    ' Jahresschatten der Dachzeichnung über das Menü des Hauptfensters.

    Private Const c_Privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Der Jahresschatten, wie das Menü der Dachzeichnung ihn anstößt (FrmMain.calcVerschattungJahresschatten
    ''' auf der Seite "FrmDach"), für einen Kamin auf dem Dach am Standort des Projekts (50° N, 15° O,
    ''' UTC+1): die Zeichnung zeigt Schatten, und jeder ist der, den 006's doCalcShading für denselben
    ''' Kamin, dasselbe Dach und denselben Zeitpunkt gibt.
    ''' </summary>
    <Fact>
    Public Sub Jahresschatten_UeberDasMenue_GleichDoCalcShading()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                GetType(FrmMain).GetMethod("calcVerschattungJahresschatten", c_Privat).Invoke(hauptfenster, New Object() {Nothing, EventArgs.Empty})

                Dim schatten As List(Of Galnelio.Dachzeichnung.Data.Shadow) = seite.Roof1.RoofElemente1.getSchatten()
                Assert.NotNull(schatten)
                Assert.NotEmpty(schatten)

                Dim dach As Galnelio.Dachzeichnung.Data.Dachzeichnung = seite.Roof1.getDatenDachzeichnung(seite.Roof1.DatenZeichnung, False, True)
                Dim einstellungen As Galnelio.Settings = ModPVscout.g_SettingsApplication
                For Each s As Galnelio.Dachzeichnung.Data.Shadow In schatten
                    Dim objekt As Galnelio.Verschattung.IShady = dach.getAllIShady().Find(Function(o) o.getShadyID() = s.ShadyID)
                    ' calcVerschattung rechnet Grad in Bogenmaß um (Ausrichtung, Neigung, Mindesthöhen der Sonne)
                    Dim erwartet As Galnelio.Dachzeichnung.Data.Shadow = ModVerschattung.doCalcShading(1, 50, 15,
                        Math.PI * CDbl(einstellungen.VerschattungMinimaleElevationUeberHorizont_grad) / 180,
                        Math.PI * CDbl(einstellungen.VerschattungMinimaleElevationUeberDach_grad) / 180,
                        einstellungen.VerschattungSonnenstandsalgorithmus,
                        Math.PI * dach.Ausrichtung_grad / 180, Math.PI * dach.DachNeigung_grad / 180,
                        dach.Hoehe_mm / 1000.0, CDbl(dach.dachBreite_mm / 1000D), CDbl(dach.dachTiefe_mm / 1000D),
                        objekt, s.Moment, False)
                    Assert.Equal(erwartet.SolarHeight, s.SolarHeight)
                    Assert.Equal(erwartet.SolarAzimuth, s.SolarAzimuth)
                    Assert.Equal(erwartet.ShadowPoints_m, s.ShadowPoints_m)
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' Das Modulfeld (5 x 2 mit dem mitgelieferten 400-W-Modul hochkant, 1134 x 1722 mm, Dach 8 m x 5 m,
    ''' Kamin) nach dem Jahresschatten über das Menü, der die Zeichnung in ihre Daten und zurück liest: jedes
    ''' Modul bleibt hochkant (Zoom 1: 1134 / 10 = 113 x 1722 / 10 = 172 Pixel), und DrawModule malt es in
    ''' der Modulfarbe des Dachs (monokristallin, DarkBlue) mit schwarzem Rand.
    ''' </summary>
    <Fact>
    Public Sub Modulfeld_NachJahresschatten_HochkantInModulfarbeGezeichnet()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Dachzeichnung.AktivesElement
                dach.AddModulAb(dach.Origin_cm.X, dach.Origin_cm.Y, 5, 2, True, -1, False)

                GetType(FrmMain).GetMethod("calcVerschattungJahresschatten", c_Privat).Invoke(hauptfenster, New Object() {Nothing, EventArgs.Empty})
                seite.Roof1.zoomen(1.0F / seite.Roof1.RoofElemente1.ScaleFactor)

                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim versatz As Point = seite.Roof1.RoofFrame.AutoScrollPosition
                Assert.Equal(10, elemente.ListePVModule.Count)
                Using bild As New Bitmap(1000, 700)
                    Using grafik As Graphics = Graphics.FromImage(bild)
                        elemente.DrawModule(grafik)
                    End Using
                    For Each modul As Galnelio.Dachzeichnung.Controls.PVModul In elemente.ListePVModule
                        Assert.True(modul.Hochkant)
                        Assert.Equal(New Size(113, 172), modul.Size)
                        Dim mitte As New Point(modul.Left + versatz.X + 56, modul.Top + versatz.Y + 86)
                        Assert.Equal(Color.DarkBlue.ToArgb(), bild.GetPixel(mitte.X, mitte.Y).ToArgb())
                        Assert.Equal(Color.Black.ToArgb(), bild.GetPixel(modul.Left + versatz.X, mitte.Y).ToArgb())
                    Next
                End Using
            End Sub, True)
    End Sub

    ' Im laufenden Programm: die Seite der Generatordaten ("Spitzenleistung") und die Dachzeichnung.

    ''' <summary>
    ''' Der Jahresschatten eines Kamins und der Kamin erscheinen auf der Zeichnung (DrawSchatten und DrawStoerobjekte, wie
    ''' UpdateRoofElemente sie auf die Zeichenebene malt; den Kamin malte nichts): vorher gab getDachRegion_cm Nothing, der Schnitt mit dem Dach warf, und kein Schatten wurde
    ''' gemalt; Schatten und Kamin lagen zudem gespiegelt (Dach-cm zählen nach oben, die Zeichnung nach unten). Kamin
    ''' 60 x 60 cm bei (650, 380) cm auf einem Dach von 8 m x 5 m, Standort 50° N: 60 cm nördlich des Kamins
    ''' (680, 500) cm liegt Schatten, 60 cm südlich (680, 320) cm nicht (die Sonne steht im Süden).
    ''' </summary>
    <Fact>
    Public Sub Jahresschatten_WirdNoerdlichDesKaminsGezeichnet()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = seite.Controls.OfType(Of GUI.PVGenerator.UserMenuDachzeichnung)().Single()
                GetType(GUI.PVGenerator.UserMenuDachzeichnung).GetMethod("menuItemJahresschatten_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(menue, New Object() {Nothing, EventArgs.Empty})

                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                ' Punkte 0/1: nördlich/südlich des Kamins; Punkt 2: seine linke obere Ecke (650, 380 + 60) cm, wo
                ' sein Bild auf der Zeichnung beginnt (vorher lag es an der Waagerechten gespiegelt, bei y 380 statt 60)
                Dim punkte As PointF() = {New PointF(680, 500), New PointF(680, 320), New PointF(650, 440), New PointF(680, 410)}
                elemente.GetTransformationsMatrix().TransformPoints(punkte)
                Assert.Equal(Point.Round(punkte(2)), elemente.ListeStoerObjekte(0).Location)
                Using bild As New Bitmap(1000, 1000)
                    Using grafik As Graphics = Graphics.FromImage(bild)
                        elemente.DrawSchatten(grafik, seite.Roof1.SchattenIndex)
                        elemente.DrawStoerobjekte(grafik)
                    End Using
                    Assert.NotEqual(0, bild.GetPixel(CInt(punkte(0).X), CInt(punkte(0).Y)).A)
                    Assert.Equal(0, bild.GetPixel(CInt(punkte(1).X), CInt(punkte(1).Y)).A)
                    ' der Kamin selbst (ohne Bild: seine Fläche braun) in seiner Mitte (680, 410) cm
                    Assert.Equal(Color.Brown.ToArgb(), bild.GetPixel(CInt(punkte(3).X), CInt(punkte(3).Y)).ToArgb())
                End Using
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Der Jahresschatten nach zwei Schritten "Zoom +" der Leiste (1,5625 Pixel je cm) auf dem Dach von 8 m x 5 m mit Kamin:
    ''' DrawSchatten malt jeden Schatten in seiner Farbe (libgdiplus verweigerte die weit über das Dach reichenden Schatten in den
    ''' Pixeln der Zeichnung, "Maximum size for region is 262144", und das Programm endete).
    ''' </summary>
    <Fact>
    Public Sub Jahresschatten_NachZoomschritten_InAllenFarbenGezeichnet()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = seite.Controls.OfType(Of GUI.PVGenerator.UserMenuDachzeichnung)().Single()
                Dim seitenZoom As Single = seite.Roof1.RoofElemente1.ScaleFactor
                menue.menuItemZoomPlus.PerformClick()
                menue.menuItemZoomPlus.PerformClick()
                menue.menuItemJahresschatten.PerformClick()

                Dim elemente As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim schatten As List(Of Galnelio.Dachzeichnung.Data.Shadow) = elemente.getSchatten()
                Dim farben As New HashSet(Of Integer)(schatten.Select(Function(s) elemente.GetSchattenFarbe(s.SolarElevation, schatten(0).SolarElevation, schatten(schatten.Count - 1).SolarElevation).ToArgb()))
                Dim gemalt As New HashSet(Of Integer)
                Using bild As New Bitmap(1600, 1100)
                    Using grafik As Graphics = Graphics.FromImage(bild)
                        elemente.DrawSchatten(grafik, seite.Roof1.SchattenIndex)
                    End Using
                    For x As Integer = 0 To bild.Width - 1 Step 2
                        For y As Integer = 0 To bild.Height - 1 Step 2
                            If farben.Contains(bild.GetPixel(x, y).ToArgb()) Then gemalt.Add(bild.GetPixel(x, y).ToArgb())
                        Next
                    Next
                End Using
                Assert.Equal(1.5625F * seitenZoom, elemente.ScaleFactor, 3)
                Assert.Equal(farben.Count, gemalt.Count)
            End Sub, True)
    End Sub

End Class
