Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Zeichnung.Verschattung
Imports Xunit

''' <summary>
''' Issue 12 im laufenden Programm: die mitgelieferte Moduldatenbank in der Modulauswahl, der
''' Jahresschatten der Dachzeichnung über das Menü des Hauptfensters.
''' </summary>
Public Class X12Test

    Private Const c_Privat As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

    ''' <summary>
    ''' Der Jahresschatten, wie das Menü der Dachzeichnung ihn anstößt (FrmMain.calcVerschattungJahresschatten
    ''' auf der Seite "FrmDach"), für einen Kamin auf dem Dach am Standort des Projekts (50° N, 15° O,
    ''' UTC+1): die Zeichnung zeigt Schatten, und jeder ist der, den 006's doCalcShading für denselben
    ''' Kamin, dasselbe Dach und denselben Zeitpunkt gibt.
    ''' </summary>
    <Fact>
    Public Sub Jahresschatten_UeberDasMenue_GleichDoCalcShading()
        AK1Test.MitKaminDach(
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
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = Z1Test.MitgelieferteModule()
        AK1Test.MitKaminDach(
            Sub(hauptfenster, seite)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Dachzeichnung.AktivesElement
                dach.AddModulAb(dach.Origin_cm.X, dach.Origin_cm.Y, 5, 2, True, -1, False)

                GetType(FrmMain).GetMethod("calcVerschattungJahresschatten", c_Privat).Invoke(hauptfenster, New Object() {Nothing, EventArgs.Empty})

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

End Class
