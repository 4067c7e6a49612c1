Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 12 im laufenden Programm: die Seite der Generatordaten ("Spitzenleistung") und die Dachzeichnung.
''' </summary>
Public Class Y12Test

    ''' <summary>
    ''' Die Seite "Spitzenleistung", wie die Navigation sie zeigt (ShowUserCtrl ruft setAktiv, das die Daten des Daches
    ''' über das Hauptfenster auf die Seite schreibt): setAktiv läuft durch (es hielt an der leeren Liste der
    ''' Dachkonstruktionen und der maximalen Modulreihenzahl an), die Seite zeigt das Satteldach auf einem Sparrendach,
    ''' und allowToNavigate lässt zum nächsten Schritt weiter (ein neues Dach misst 10 m x 10 m; vorher 0 x 0 und die
    ''' Meldung MSG_CHOOSEATYPE bei jedem Schritt).
    ''' </summary>
    <Fact>
    Public Sub Generatordaten_SetAktiv_und_Weiter()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                seite.setAktiv()

                Assert.True(seite.rbpSatteldach.Checked)
                Assert.Equal(Galnelio.Typ.Dachkonstruktion.SPARRENDACH, seite.ComboDachkonstruktion.SelectedItem)
                Assert.Equal("1", seite.cmbMaxModulreihenzahl.SelectedItem)

                ' allowToNavigate misst ein neues Dach; bei 0 zeigte es eine Meldung (die einen Testlauf anhält)
                Dim neuesDach As New PVscout.Dachzeichnung.DatenDachzeichnung()
                Assert.Equal(New SizeF(10000, 10000), New SizeF(neuesDach.mw_length, neuesDach.mw_height))
                Assert.True(seite.allowToNavigate())
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Der Jahresschatten eines Kamins und der Kamin erscheinen auf der Zeichnung (DrawSchatten und DrawStoerobjekte, wie
    ''' UpdateRoofElemente sie auf die Zeichenebene malt; den Kamin malte nichts): vorher gab getDachRegion_cm Nothing, der Schnitt mit dem Dach warf, und kein Schatten wurde
    ''' gemalt; Schatten und Kamin lagen zudem gespiegelt (Dach-cm zählen nach oben, die Zeichnung nach unten). Kamin
    ''' 60 x 60 cm bei (650, 380) cm auf einem Dach von 8 m x 5 m, Standort 50° N: 60 cm nördlich des Kamins
    ''' (680, 500) cm liegt Schatten, 60 cm südlich (680, 320) cm nicht (die Sonne steht im Süden).
    ''' </summary>
    <Fact>
    Public Sub Jahresschatten_WirdNoerdlichDesKaminsGezeichnet()
        AK1Test.MitKaminDach(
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

End Class
