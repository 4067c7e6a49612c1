Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Die Modul-Einträge der Leiste der Dachzeichnung und die Tasten der Zeichnung, auf einem Pultdach von 11 m x 7 m mit
''' einem Feld von 3 x 2 Modulen (370 W) unten links (AddModulAb, wie OK des Felddialogs).
''' </summary>
Public Class ModulLeisteTest

    Private Shared Sub MitFeld(ByVal p_Test As Action(Of GUI.PVGenerator.UserMenuDachzeichnung, GUI.PVGenerator.UserDachZeichnung, Galnelio.Dachzeichnung.RoofElemente))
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
                generator.NumericUpDownDachlaenge.Value = 11
                generator.NumericUpDownDachbreite.Value = 7
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Application.DoEvents()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 370), False)
                seite.Roof1.RoofElemente1.AddModulAb(0, 700, 3, 2, True)
                p_Test(hauptfenster.MainFrame.menuUserDachzeichnung, seite, seite.Roof1.RoofElemente1)
            End Using
        End Using
    End Sub

    Private Shared Function Rechts(ByVal p_Dach As Galnelio.Dachzeichnung.RoofElemente) As Integer
        Return p_Dach.ListePVModule.Max(Function(m) m.PositionInMM.X)
    End Function

    ''' <summary>Verschieben rechts/unten/oben/links: um den Schritt (1 cm), nicht auf das Nachbarmodul; Zurück nimmt es zurück.</summary>
    <Fact>
    Public Sub Verschieben_UmDenSchritt_NichtAufsNachbarmodul_Zurueck()
        MitFeld(Sub(leiste, seite, dach)
                    Dim x As Integer = Rechts(dach)
                    dach.ListePVModule.First(Function(m) m.PositionInMM.X = x).Selected = True
                    leiste.menuItemModulVerschiebenRechts.PerformClick()
                    Assert.Equal(x + 10, Rechts(dach))
                    Dim modul = dach.ListePVModule.First(Function(m) m.Selected)
                    Dim y As Integer = modul.PositionInMM.Y
                    leiste.menuItemModulVerschiebenUnten.PerformClick()
                    Assert.Equal(y + 10, modul.PositionInMM.Y)
                    leiste.menuItemModulVerschiebenOben.PerformClick()
                    leiste.menuItemModulVerschiebenOben.PerformClick()
                    Assert.Equal(y, modul.PositionInMM.Y)
                    leiste.menuItemModulVerschiebenLinks.PerformClick()
                    leiste.menuItemModulVerschiebenLinks.PerformClick()
                    Assert.Equal(x, Rechts(dach))
                    leiste.menuItemHistoryBack.PerformClick()
                    leiste.menuItemHistoryBack.PerformClick()
                    Assert.Equal(x + 10, Rechts(dach))
                End Sub)
    End Sub

    ''' <summary>
    ''' Verschieben oben/unten auf dem gefüllten Dach (Module ab 31 cm / 86,8 cm, 1038 x 1755 mm): das erste und das letzte Modul der unteren Reihe
    ''' treten nicht auf ihren oberen Nachbarn und nicht über die untere Dachkante (700 cm), wie rechts und links (vorher je 1 cm),
    ''' und kommen von dort wieder bis an den Nachbarn.
    ''' </summary>
    <Fact>
    Public Sub VerschiebenObenUnten_NichtAufsNachbarmodul_NichtUeberDieKante()
        MitFeld(Sub(leiste, seite, dach)
                    seite.Roof1.AddModulQuerOderLaengs(True)
                    Dim unten = dach.ListePVModule.Where(Function(m) m.PositionInMM.Y = dach.ListePVModule.Max(Function(n) n.PositionInMM.Y)).OrderBy(Function(m) m.PositionInMM.X).ToList()
                    For Each modul In {unten.First(), unten.Last()}
                        dach.DisableAllModule()
                        modul.Selected = True
                        Dim y As Integer = modul.PositionInMM.Y
                        Assert.Contains(dach.ListePVModule, Function(m) m.PositionInMM.X = modul.PositionInMM.X AndAlso m.PositionInMM.Y + m.sizeInMM.Height = y)
                        leiste.menuItemModulVerschiebenOben.PerformClick()
                        Assert.Equal(y, modul.PositionInMM.Y)
                        For i As Integer = 1 To 100
                            leiste.menuItemModulVerschiebenUnten.PerformClick()
                        Next
                        Assert.InRange(modul.PositionInMM.Y + modul.sizeInMM.Height, 7000 - 9, 7000)
                        For i As Integer = 1 To 100
                            leiste.menuItemModulVerschiebenOben.PerformClick()
                        Next
                        Assert.Equal(y, modul.PositionInMM.Y)
                    Next
                End Sub)
    End Sub

    ''' <summary>
    ''' Gefüllt wie mit "Dach belegen" des Kontextmenüs (Module ab 0/0), zweimal "Zoom +" (0,66 px/cm): ein Modul der unteren Reihe,
    ''' 200 x unten bis an die Dachkante, steht auch in der Zeichnung dort, wo sein Platz auf dem Dach im Massstab liegt (vorher
    ''' rückte es je Schritt um 1 px statt 0,66 px, auf dem Schirm bei 1,39 px/cm um 1 px statt 1,39 px und blieb sichtbar vor der
    ''' Kante stehen), und 200 x oben wieder neben dem Nachbarn.
    ''' </summary>
    <Fact>
    Public Sub VerschiebenUnten_NachZoomPlus_ZeichnungFolgtDerLageAufDemDach()
        MitFeld(Sub(leiste, seite, dach)
                    GetType(Galnelio.Dachzeichnung.RoofElemente).GetMethod("AddModulVollItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(dach, New Object() {Nothing, EventArgs.Empty})
                    leiste.menuItemZoomPlus.PerformClick()
                    leiste.menuItemZoomPlus.PerformClick()
                    Dim unten = dach.ListePVModule.Where(Function(m) m.PositionInMM.Y = dach.ListePVModule.Max(Function(n) n.PositionInMM.Y)).OrderBy(Function(m) m.PositionInMM.X).ToList()
                    Dim modul = unten(0)
                    Dim y As Integer = modul.PositionInMM.Y
                    dach.DisableAllModule()
                    modul.Selected = True
                    For i As Integer = 1 To 200
                        leiste.menuItemModulVerschiebenUnten.PerformClick()
                    Next
                    Assert.InRange(modul.PositionInMM.Y + modul.sizeInMM.Height, 7000 - 9, 7000)
                    Dim weg_px As Integer = CInt((modul.PositionInMM.Y - y) / 10 * dach.ScaleFactor)
                    Assert.InRange(modul.Top - unten(1).Top, weg_px - 1, weg_px + 1)
                    For i As Integer = 1 To 200
                        leiste.menuItemModulVerschiebenOben.PerformClick()
                    Next
                    Assert.Equal(y, modul.PositionInMM.Y)
                    Assert.Equal(unten(1).Top, modul.Top)
                End Sub)
    End Sub

    ''' <summary>Anbauen rechts mit 2 im Anzahlfeld der Leiste: 2 Module neben dem gewählten; leeres Feld: keines.</summary>
    <Fact>
    Public Sub Anbauen_NachDerAnzahlDerLeiste()
        MitFeld(Sub(leiste, seite, dach)
                    Dim x As Integer = Rechts(dach)
                    dach.ListePVModule.First(Function(m) m.PositionInMM.X = x).Selected = True
                    Testanwenderdaten.Ausnahmen.Clear()
                    leiste.menuItemModuleAnbauenAnzahl.Text = "2"
                    leiste.menuItemModulAnbauenRechts.PerformClick()
                    Assert.Equal(8, dach.ListePVModule.Count)
                    Assert.Equal(x + 2 * 1038, Rechts(dach))
                    ' gezeichnet (die Zeichenebene zeigt das äußere neue Modul in der Modulfarbe, wie ModuleLoeschenTest)
                    Dim neu = dach.ListePVModule.Last()
                    Assert.Equal(Color.DarkBlue.ToArgb(), DirectCast(dach.Zeichenebene.Image, Bitmap).GetPixel(neu.Left + neu.Width \ 2, neu.Top + neu.Height \ 2).ToArgb())
                    leiste.menuItemModuleAnbauenAnzahl.Text = ""
                    leiste.menuItemModulAnbauenRechts.PerformClick()
                    Assert.Equal(8, dach.ListePVModule.Count)
                    Assert.Empty(Testanwenderdaten.Ausnahmen)
                    Assert.True(leiste.menuItemModuleAnbauenAnzahl.Width > 0)
                End Sub)
    End Sub

    ''' <summary>
    ''' Anbauen rechts mit 2 neben einen Kamin von 0,8 x 0,8 m bei X 5 m / Y 3 m (wie die Hindernis-Maske): kein Fehler (vorher
    ''' schloss die freie Fläche in mm den Kamin in Pixeln aus, was Mono's GDI+ ablehnte); die untere Reihe bekommt 2 Module,
    ''' die obere nur eines, das zweite stünde auf dem Kamin.
    ''' </summary>
    <Fact>
    Public Sub Anbauen_NebenEinemKamin()
        MitFeld(Sub(leiste, seite, dach)
                    seite.AddPVDisturbObject(New PVscout.Dachzeichnung.DatenDachzeichnung().createDachobjekt(1, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin", 500, 300, 0.8D, 0.8D, 0, 1.5D, 0))
                    Testanwenderdaten.Ausnahmen.Clear()
                    leiste.menuItemModuleAnbauenAnzahl.Text = "2"
                    For Each reihe As Integer In dach.ListePVModule.Select(Function(m) m.PositionInMM.Y).Distinct().ToList()
                        Dim x As Integer = dach.ListePVModule.Where(Function(m) m.PositionInMM.Y = reihe).Max(Function(m) m.PositionInMM.X)
                        dach.ListePVModule.ForEach(Sub(m) m.Selected = m.PositionInMM.X = x AndAlso m.PositionInMM.Y = reihe)
                        leiste.menuItemModulAnbauenRechts.PerformClick()
                    Next
                    Assert.Empty(Testanwenderdaten.Ausnahmen)
                    Assert.Equal(9, dach.ListePVModule.Count)
                End Sub)
    End Sub

    ''' <summary>
    ''' Anbauen rechts mit 2 neben einem hochkant liegenden Modul, gespeichert und geöffnet: die neuen Module liegen
    ''' hochkant wie das Feld (vorher kamen sie quer wieder, 1755 mm breit, und überlappten).
    ''' </summary>
    <Fact>
    Public Sub Anbauen_Hochkant_nach_dem_Oeffnen()
        Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Anbauen_" & Guid.NewGuid().ToString("N") & ".pvs")
        MitFeld(Sub(leiste, seite, dach)
                    Dim x As Integer = Rechts(dach)
                    dach.ListePVModule.First(Function(m) m.PositionInMM.X = x).Selected = True
                    leiste.menuItemModuleAnbauenAnzahl.Text = "2"
                    leiste.menuItemModulAnbauenRechts.PerformClick()
                    Assert.Equal(8, dach.ListePVModule.Count)
                    ModPVscout.g_dlgMain.ShowUserCtrl("PVGenerator", False)
                    CalnoviaSchraegdachTest.SpeichernUndOeffnen(l_Datei)
                    ModPVscout.g_dlgMain.ShowUserCtrl("PVGenerator", False)
                    ModPVscout.g_dlgMain.ShowUserCtrl("FrmDach", False)
                    Dim l_Zeichnung = DirectCast(ModPVscout.g_dlgMain.AktivesModul, GUI.PVGenerator.UserDachZeichnung).Roof1.RoofElemente1
                    Assert.Equal(8, l_Zeichnung.ListePVModule.Count)
                    Assert.All(l_Zeichnung.ListePVModule, Sub(m) Assert.True(m.Hochkant))
                End Sub)
        IO.File.Delete(l_Datei)
    End Sub

    ''' <summary>Nach einem Klick auf die Zeichnung: Pfeil rechts verschiebt, Tab wählt das nächste Modul, Entf löscht es.</summary>
    <Fact>
    Public Sub Tasten_NachEinemKlickAufDieZeichnung()
        MitFeld(Sub(leiste, seite, dach)
                    Dim x As Integer = Rechts(dach)
                    dach.ListePVModule.First(Function(m) m.PositionInMM.X = x).Selected = True
                    dach.RoofElemente_MouseDown(dach, New MouseEventArgs(MouseButtons.None, 1, 5, 5, 0))
                    Dim rahmen As Control = seite.Roof1.RoofFrame
                    Assert.True(rahmen.Focused)
                    Dim taste As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    taste.Invoke(rahmen, {New KeyEventArgs(Keys.Right)})
                    Assert.Equal(x + 10, Rechts(dach))
                    Dim gewaehlt As Integer = dach.ListePVModule.FindIndex(Function(m) m.Selected)
                    taste.Invoke(rahmen, {New KeyEventArgs(Keys.Tab)})
                    Assert.Equal((gewaehlt + 1) Mod 6, dach.ListePVModule.FindIndex(Function(m) m.Selected))
                    Dim naechstes = dach.ListePVModule((gewaehlt + 1) Mod 6)
                    Assert.NotEqual(Color.DarkBlue.ToArgb(), DirectCast(dach.Zeichenebene.Image, Bitmap).GetPixel(naechstes.Left + naechstes.Width \ 2, naechstes.Top + naechstes.Height \ 2).ToArgb())
                    taste.Invoke(rahmen, {New KeyEventArgs(Keys.Delete)})
                    Assert.Equal(5, dach.ListePVModule.Count)
                End Sub)
    End Sub

    ''' <summary>
    ''' Entf nach einem Klick auf ein Modul neben einem Kamin von 0,8 x 0,8 m bei X 5 m / Y 3 m: nur das Modul geht, der Kamin
    ''' bleibt in der Liste der Hindernisse (vorher leerte Entf alle Hindernisse der Zeichnung); ein gewählter Kamin geht mit Entf.
    ''' </summary>
    <Fact>
    Public Sub Entf_LoeschtDasModul_DerKaminBleibt()
        MitFeld(Sub(leiste, seite, dach)
                    seite.AddPVDisturbObject(New PVscout.Dachzeichnung.DatenDachzeichnung().createDachobjekt(1, Galnelio.Dachzeichnung.enumDisturbObjektType.KaminEckig, "Kamin", 500, 300, 0.8D, 0.8D, 0, 1.5D, 0))
                    dach.ListePVModule(0).Selected = True
                    dach.RoofElemente_MouseDown(dach, New MouseEventArgs(MouseButtons.None, 1, 5, 5, 0))
                    Dim taste As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                    taste.Invoke(seite.Roof1.RoofFrame, {New KeyEventArgs(Keys.Delete)})
                    Assert.Equal(5, dach.ListePVModule.Count)
                    Assert.Single(dach.ListeStoerObjekte)
                    dach.ListeStoerObjekte(0).Selected = True
                    taste.Invoke(seite.Roof1.RoofFrame, {New KeyEventArgs(Keys.Delete)})
                    Assert.Empty(dach.ListeStoerObjekte)
                End Sub)
    End Sub

End Class
