Imports System.Drawing
Imports Xunit

''' <summary>
''' "Zoom −" der Leiste der Dachzeichnung auf einem Pultdach von 9 m x 6 m mit einem Feld von 4 x 2 Modulen: das Bild der
''' Zeichnung (Zeichenebene) wird im neuen Maßstab neu gemalt, die Module stehen dort, wo die Klicks sie suchen (vorher
''' änderte zoomen nur den Maßstab, das Bild blieb im alten stehen).
''' </summary>
Public Class ZoomTest

    <Fact>
    Public Sub ZoomMinus_MaltDasBildImNeuenMassstab()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        Using l_Start As New Programmstart()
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
                generator.NumericUpDownDachlaenge.Value = 9
                generator.NumericUpDownDachbreite.Value = 6
                hauptfenster.ShowUserCtrl("FrmDach", False)
                System.Windows.Forms.Application.DoEvents()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                dach.AddModulAb(0, 600, 4, 2, True)
                dach.Neuzeichnen()
                Dim letztes As Galnelio.Dachzeichnung.Controls.PVModul = dach.ListePVModule.OrderBy(Function(m) m.Right + m.Bottom).Last()
                Dim rechtsVorher As Integer = letztes.Right
                Dim seitenZoom As Single = dach.ScaleFactor

                seite.Controls.OfType(Of GUI.PVGenerator.UserMenuDachzeichnung)().Single().menuItemZoomMinus.PerformClick()
                Assert.Equal(0.8F * seitenZoom, dach.ScaleFactor, 3)
                Dim versatz As Point = seite.Roof1.RoofFrame.AutoScrollPosition
                Dim bild As Bitmap = DirectCast(dach.Zeichenebene.Image, Bitmap)
                ' das Modul in seiner neuen Mitte, rechts daneben (wo es vorher lag) kein Modul mehr
                Assert.True(letztes.Right < rechtsVorher - 50 * seitenZoom)
                Assert.Equal(Color.DarkBlue.ToArgb(), bild.GetPixel(letztes.Left + letztes.Width \ 2 + versatz.X, letztes.Top + letztes.Height \ 2 + versatz.Y).ToArgb())
                Assert.NotEqual(Color.DarkBlue.ToArgb(), bild.GetPixel(letztes.Right + 20 + versatz.X, letztes.Top + letztes.Height \ 2 + versatz.Y).ToArgb())
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' "Zoom −" auf dem Pultdach 11 m x 7 m (Sparren alle 80 cm): jeder Sparren reicht von der oberen bis zur unteren Dachecke
    ''' (Mitte der Eckmarken; vorher stand er 10 cm tiefer und lief über die untere Kante hinaus).
    ''' </summary>
    <Fact>
    Public Sub ZoomMinus_SparrenVonDerOberenBisZurUnterenDachkante()
        Using l_Start As New Programmstart()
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
                generator.NumericUpDownDachlaenge.Value = 11
                generator.NumericUpDownDachbreite.Value = 7
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                seite.Controls.OfType(Of GUI.PVGenerator.UserMenuDachzeichnung)().Single().menuItemZoomMinus.PerformClick()
                Dim oben As Integer = dach.RoofpointsControls.Min(Function(p) p.Top + p.Height \ 2)
                Dim unten As Integer = dach.RoofpointsControls.Max(Function(p) p.Top + p.Height \ 2)
                Assert.NotEmpty(dach.ListeDachkonstruktion)
                Assert.All(dach.ListeDachkonstruktion, Sub(s)
                                                           Assert.Equal(oben, s.Top)
                                                           Assert.InRange(s.Bottom, unten - 1, unten + 1)
                                                       End Sub)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' "Seite" unter "Ansicht" der Leiste nach "Zoom −": die Zeichnung steht wieder im Maßstab der Seite (1; vorher war der
    ''' Eintrag an nichts gebunden).
    ''' </summary>
    <Fact>
    Public Sub AnsichtSeite_PasstDasDachInDieSeite()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Show()
                hauptfenster.ShowUserCtrl("PVGenerator", False)
                DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten).setAktiv()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim leiste = seite.Controls.OfType(Of GUI.PVGenerator.UserMenuDachzeichnung)().Single()
                Dim seitenZoom As Single = seite.Roof1.RoofElemente1.ScaleFactor
                leiste.menuItemZoomMinus.PerformClick()
                Assert.Equal(0.8F * seitenZoom, seite.Roof1.RoofElemente1.ScaleFactor, 3)

                leiste.menuItemAnsichtSeite.PerformClick()
                Assert.Equal(seitenZoom, seite.Roof1.RoofElemente1.ScaleFactor, 3)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Zweimal "Zoom +" auf dem Pultdach 9 m x 6 m, dann das Mausrad auf dem Rahmen bis nach unten: der Rahmen rollt bis an
    ''' die untere Kante des Dachs, das Lineal wird neu gezeichnet, die Sparren stehen im Bild der Zeichenebene an ihrer
    ''' Stelle (vorher einer doppelt), weder die Zeichenflaeche noch das Steuerelement zeigt eigene Bildlaufleisten.
    ''' </summary>
    <Fact>
    Public Sub ZoomPlus_RahmenRolltBisZurDachecke()
        Using l_Start As New Programmstart()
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
                generator.NumericUpDownDachlaenge.Value = 9
                generator.NumericUpDownDachbreite.Value = 6
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim leiste = seite.Controls.OfType(Of GUI.PVGenerator.UserMenuDachzeichnung)().Single()
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Assert.Equal(dach.ClientSize, dach.DisplayRectangle.Size)
                leiste.menuItemZoomPlus.PerformClick()
                leiste.menuItemZoomPlus.PerformClick()
                Dim rahmen = seite.Roof1.RoofFrame
                Dim lineal As Image = seite.Roof1.BackgroundImage
                Dim rad = GetType(System.Windows.Forms.Control).GetMethod("OnMouseWheel", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                For i As Integer = 1 To 20
                    rad.Invoke(rahmen, {New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.None, 0, 100, 100, -120)})
                Next
                Assert.True(-rahmen.AutoScrollPosition.Y + rahmen.ClientSize.Height >= dach.Height)
                Assert.NotSame(lineal, seite.Roof1.BackgroundImage)
                Dim sparren = dach.ListeDachkonstruktion(1)
                Dim oben As Integer = 2 - rahmen.AutoScrollPosition.Y
                Dim bild As Bitmap = DirectCast(dach.Zeichenebene.Image, Bitmap)
                Dim farbe As Integer = DirectCast(sparren.Image, Bitmap).GetPixel(sparren.Image.Width \ 2, sparren.Image.Height \ 2).ToArgb()
                Assert.Equal(farbe, bild.GetPixel(sparren.Location.X + sparren.Image.Width \ 2, oben).ToArgb())
                Assert.NotEqual(farbe, bild.GetPixel(sparren.Location.X - sparren.Image.Width, oben).ToArgb())
                Assert.Equal(seite.Roof1.ClientSize, seite.Roof1.DisplayRectangle.Size)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' "Zoom −" auf dem Pultdach 13 m x 7 m mit Modulen, dann Zurück, wieder "Zoom −" und Vor der Leiste: die Zeichnung
    ''' steht wieder im Maßstab der Seite und das Lineal mit ihr, es zeigt dasselbe wie vor dem Zoom (vorher blieb es im
    ''' Maßstab des Zooms und las die Kanten des Dachs nicht mehr).
    ''' </summary>
    <Fact>
    Public Sub ZoomMinus_ZurueckUndVor_LinealFolgtDemMassstab()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        SpitzenleistungTest.AufSpitzenleistung(
            Sub(hauptfenster, generator)
                generator.rbpPultdach.Checked = True
                generator.NumericUpDownDachlaenge.Value = 13
                generator.NumericUpDownDachbreite.Value = 7
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim leiste = seite.Controls.OfType(Of GUI.PVGenerator.UserMenuDachzeichnung)().Single()
                leiste.menuItemModulAddQuer.PerformClick()
                ' das Lineal links und unter dem Dach bis vor seine rechte Kante
                Dim bereich As New Rectangle(0, 0, 50 + seite.Roof1.RoofElemente1.Width - 1, seite.Roof1.Height)
                Dim lineal As Func(Of Byte()) = Function()
                                                    Using bild As Bitmap = DirectCast(seite.Roof1.BackgroundImage, Bitmap).Clone(bereich, Imaging.PixelFormat.Format32bppArgb), daten As New IO.MemoryStream()
                                                        bild.Save(daten, Imaging.ImageFormat.Bmp)
                                                        Return daten.ToArray()
                                                    End Using
                                                End Function
                Dim seitenLineal As Byte() = lineal()

                leiste.menuItemZoomMinus.PerformClick()
                Assert.NotEqual(seitenLineal, lineal())
                leiste.menuItemHistoryBack.PerformClick()
                Assert.Equal(seitenLineal, lineal())
                leiste.menuItemZoomMinus.PerformClick()
                leiste.menuItemHistoryPre.PerformClick()
                Assert.Equal(seitenLineal, lineal())
            End Sub, True)
    End Sub

End Class
