Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Auswählen, Verschieben, Löschen, Kopieren, Ausschneiden und Einfügen auf dem Dach mit der Maus der Zeichnung (RoofElemente_Mouse*,
''' wie die Zeichenebene sie weitergibt), auf dem Dach 8 m x 5 m mit einem Kamin (VerschattungTest.MitKaminDach).
''' </summary>
Public Class DachAuswahlTest

    ''' <summary>Die Maus der Zeichnung: ohne Taste bewegt, gedrückt, gezogen, losgelassen an der Stelle (Pixel).</summary>
    Private Shared Sub Klick(ByVal p_Dach As Galnelio.Dachzeichnung.RoofElemente, ByVal p_Von As Point, ByVal p_Bis As Point)
        p_Dach.RoofElemente_MouseMove(p_Dach.Zeichenebene, New MouseEventArgs(MouseButtons.None, 0, p_Von.X, p_Von.Y, 0))
        p_Dach.RoofElemente_MouseDown(p_Dach.Zeichenebene, New MouseEventArgs(MouseButtons.Left, 1, p_Von.X, p_Von.Y, 0))
        If p_Bis <> p_Von Then p_Dach.RoofElemente_MouseMove(p_Dach.Zeichenebene, New MouseEventArgs(MouseButtons.Left, 0, p_Bis.X, p_Bis.Y, 0))
        p_Dach.RoofElemente_MouseUp(p_Dach.Zeichenebene, New MouseEventArgs(MouseButtons.Left, 1, p_Bis.X, p_Bis.Y, 0))
    End Sub

    Private Shared Function Mitte(ByVal p_Element As Galnelio.Dachzeichnung.Controls.Item) As Point
        Return New Point(p_Element.Left + p_Element.Width \ 2, p_Element.Top + p_Element.Height \ 2)
    End Function

    Private Shared Function Lage(ByVal p_Element As Galnelio.Dachzeichnung.Controls.Item) As Rectangle
        Return New Rectangle(p_Element.Left, p_Element.Top, p_Element.Width, p_Element.Height)
    End Function

    ''' <summary>
    ''' Das gefüllte Dach: ein Klick auf ein Modul wählt es allein aus, die Taste Entf (DeleteAllSelectedModule) löscht
    ''' es und nur es; ein Klick ins Leere hebt die Auswahl auf.
    ''' </summary>
    <Fact>
    Public Sub Modul_auswaehlen_und_loeschen()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                seite.Roof1.AddModulQuerOderLaengs(True)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim anzahl As Integer = dach.ListePVModule.Count
                Dim modul As Galnelio.Dachzeichnung.Controls.PVModul = dach.ListePVModule(1)

                Klick(dach, Mitte(modul), Mitte(modul))
                Assert.True(modul.Selected)
                Assert.Equal(1, dach.AnzahlMakierterModule)

                dach.DeleteAllSelectedModule()
                Assert.Equal(anzahl - 1, dach.ListePVModule.Count)
                Assert.DoesNotContain(modul, dach.ListePVModule)

                Klick(dach, Mitte(dach.ListePVModule(0)), Mitte(dach.ListePVModule(0)))
                Klick(dach, New Point(790, 490), New Point(790, 490))
                Assert.Equal(0, dach.AnzahlMakierterModule)
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Ein angeklicktes Modul, mit dem ersten Eintrag der Leiste der Dachzeichnung (menuItemCut) ausgeschnitten, ist vom Dach.
    ''' </summary>
    <Fact>
    Public Sub Modul_mit_der_Leiste_ausschneiden()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                seite.Roof1.AddModulQuerOderLaengs(True)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim anzahl As Integer = dach.ListePVModule.Count
                Dim modul As Galnelio.Dachzeichnung.Controls.PVModul = dach.ListePVModule(1)
                Klick(dach, Mitte(modul), Mitte(modul))

                hauptfenster.MainFrame.menuUserDachzeichnung.menuItemCut.PerformClick()
                Assert.Equal(anzahl - 1, dach.ListePVModule.Count)
                Assert.DoesNotContain(modul, dach.ListePVModule)
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Ein Modul allein unten links, mit der Maus um 100 Pixel nach rechts gezogen: es liegt auf der Zeichnung 100 Pixel
    ''' weiter rechts und in mm um 100 Pixel durch den Massstab (vorher sprang es an einen festen Punkt, den der
    ''' Verschiebung übergebene Faktor war die Modultransparenz).
    ''' </summary>
    <Fact>
    Public Sub Modul_mit_der_Maus_verschieben()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                dach.AddModulAb(dach.Origin_cm.X, dach.Origin_cm.Y, 1, 1, True, -1, False)
                dach.AktualisiereAnzeige()
                Dim modul As Galnelio.Dachzeichnung.Controls.PVModul = dach.ListePVModule.Single()
                Dim vorher As Point = modul.Location
                Dim vorherMM As Point = modul.locationInMM

                Dim von As Point = Mitte(modul)
                Dim bis As Point = von + New Size(100, 0)
                dach.RoofElemente_MouseMove(dach.Zeichenebene, New MouseEventArgs(MouseButtons.None, 0, von.X, von.Y, 0))
                dach.RoofElemente_MouseDown(dach.Zeichenebene, New MouseEventArgs(MouseButtons.Left, 1, von.X, von.Y, 0))
                ' Die Maus bleibt auf dem Modul (das Neuzeichnen beim Drücken gibt die Ereignisse des Bildschirms weiter,
                ' dessen Zeiger anderswo steht).
                dach.RoofElemente_MouseMove(dach.Zeichenebene, New MouseEventArgs(MouseButtons.None, 0, von.X, von.Y, 0))
                dach.RoofElemente_MouseMove(dach.Zeichenebene, New MouseEventArgs(MouseButtons.Left, 0, bis.X, bis.Y, 0))
                dach.RoofElemente_MouseUp(dach.Zeichenebene, New MouseEventArgs(MouseButtons.Left, 1, bis.X, bis.Y, 0))
                Assert.Equal(New Point(vorher.X + 100, vorher.Y), modul.Location)
                Assert.Equal(New Point(vorherMM.X + CInt(100 / dach.ScaleFactor * 10), vorherMM.Y), modul.locationInMM)
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Ein Feld 2 x 1 unten links, mit einem Rahmen der Maus ausgewählt, kopiert und an der Maus weiter rechts
    ''' eingefügt: dort liegt ein zweites Feld 2 x 1.
    ''' </summary>
    <Fact>
    Public Sub Feld_kopieren_und_einfuegen()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                dach.AddModulAb(dach.Origin_cm.X, dach.Origin_cm.Y, 2, 1, True, -1, False)
                Assert.Equal(2, dach.ListePVModule.Count)
                Dim feld As Rectangle = Rectangle.Union(Lage(dach.ListePVModule(0)), Lage(dach.ListePVModule(1)))

                Klick(dach, New Point(feld.Left - 5, feld.Top - 5), New Point(feld.Right + 5, feld.Bottom - 5))
                Assert.Equal(2, dach.AnzahlMakierterModule)
                dach.kopieren()

                Dim ziel As New Point(feld.Right + 100, feld.Bottom)
                dach.RoofElemente_MouseMove(dach.Zeichenebene, New MouseEventArgs(MouseButtons.None, 0, ziel.X, ziel.Y, 0))
                dach.einfuegen()
                Assert.Equal(4, dach.ListePVModule.Count)
                Assert.All(dach.ListePVModule.Skip(2), Sub(m) Assert.True(m.Left >= feld.Right + 90))
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Ein Feld 2 x 1, mit einem Rahmen der Maus ausgewählt, über die Leiste der Dachzeichnung kopiert (menuItemCopy) und
    ''' an der Maus weiter rechts eingefügt (menuItemPaste): dort liegt ein zweites Feld 2 x 1.
    ''' </summary>
    <Fact>
    Public Sub Feld_mit_der_Leiste_kopieren_und_einfuegen()
        Dim module_ As List(Of Galnelio.Artikel.PVModul) = SpitzenleistungTest.MitgelieferteModule()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                seite.Roof1.UpdateModul(module_.Find(Function(m) m.Pmpp_W = 400), False)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                dach.AddModulAb(dach.Origin_cm.X, dach.Origin_cm.Y, 2, 1, True, -1, False)
                Dim feld As Rectangle = Rectangle.Union(Lage(dach.ListePVModule(0)), Lage(dach.ListePVModule(1)))
                Klick(dach, New Point(feld.Left - 5, feld.Top - 5), New Point(feld.Right + 5, feld.Bottom - 5))

                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = hauptfenster.MainFrame.menuUserDachzeichnung
                menue.menuItemCopy.PerformClick()
                Dim ziel As New Point(feld.Right + 100, feld.Bottom)
                dach.RoofElemente_MouseMove(dach.Zeichenebene, New MouseEventArgs(MouseButtons.None, 0, ziel.X, ziel.Y, 0))
                menue.menuItemPaste.PerformClick()
                Assert.Equal(4, dach.ListePVModule.Count)
                Assert.All(dach.ListePVModule.Skip(2), Sub(m) Assert.True(m.Left >= feld.Right + 90))
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Der Kamin, angeklickt, wird ausgewählt; der Eintrag Löschen seines Kontextmenüs (mnuDelete, nur beim
    ''' ausgewählten sichtbar) nimmt ihn vom Dach.
    ''' </summary>
    <Fact>
    Public Sub Hindernis_auswaehlen_und_loeschen()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim kamin As Galnelio.Dachzeichnung.Controls.Dachobjekt = dach.ListeStoerObjekte.Single()
                Klick(dach, Mitte(kamin), Mitte(kamin))
                Assert.True(kamin.Selected)

                kamin.setContextMenuBySelctionChanged()
                Dim loeschen As MenuItem = kamin.ContextMenu.MenuItems.Cast(Of MenuItem)().Single(Function(m) m.Name = "mnuDelete")
                Assert.True(loeschen.Visible)
                loeschen.PerformClick()
                Assert.Empty(dach.ListeStoerObjekte)
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Der Kamin, mit der Maus um 100 Pixel nach links gezogen: er liegt auf der Zeichnung 100 Pixel weiter links und in
    ''' den Daten des Daches um 100 Pixel durch den Massstab (vorher blieb er stehen: die Verschiebung malte ein Bild, das
    ''' es nicht gibt, und rechnete seine Ecken in cm als mm).
    ''' </summary>
    <Fact>
    Public Sub Hindernis_mit_der_Maus_verschieben()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim kamin As Galnelio.Dachzeichnung.Controls.Dachobjekt = dach.ListeStoerObjekte.Single()
                Dim vorher As Point = kamin.Location
                Dim vorher_m As PointF = seite.Roof1.DatenZeichnung.ListeDachobjekte.Single().Position_m

                Dim von As Point = Mitte(kamin)
                Dim bis As Point = von - New Size(100, 0)
                dach.RoofElemente_MouseMove(dach.Zeichenebene, New MouseEventArgs(MouseButtons.None, 0, von.X, von.Y, 0))
                dach.RoofElemente_MouseDown(dach.Zeichenebene, New MouseEventArgs(MouseButtons.Left, 1, von.X, von.Y, 0))
                dach.RoofElemente_MouseMove(dach.Zeichenebene, New MouseEventArgs(MouseButtons.None, 0, von.X, von.Y, 0))
                dach.RoofElemente_MouseMove(dach.Zeichenebene, New MouseEventArgs(MouseButtons.Left, 0, bis.X, bis.Y, 0))
                dach.RoofElemente_MouseUp(dach.Zeichenebene, New MouseEventArgs(MouseButtons.Left, 1, bis.X, bis.Y, 0))

                Dim nachher As Galnelio.Dachzeichnung.Controls.Dachobjekt = dach.ListeStoerObjekte.Single()
                Assert.Equal(New Point(vorher.X - 100, vorher.Y), nachher.Location)
                Dim nachher_m As PointF = seite.Roof1.DatenZeichnung.ListeDachobjekte.Single().Position_m
                Assert.Equal(vorher_m.X - 1.0F / dach.ScaleFactor, nachher_m.X, 2)
                Assert.Equal(vorher_m.Y, nachher_m.Y, 2)
            End Sub, True)
    End Sub

    ''' <summary>
    ''' Der Kamin, mit dem Eintrag Kopieren seines Kontextmenüs kopiert und an der Maus eingefügt: ein zweiter Kamin liegt
    ''' mit seiner linken oberen Ecke an der Maus, der erste bleibt (vorher wurde keiner eingefügt).
    ''' </summary>
    <Fact>
    Public Sub Hindernis_kopieren_und_einfuegen()
        VerschattungTest.MitKaminDach(
            Sub(hauptfenster, seite)
                Dim dach As Galnelio.Dachzeichnung.RoofElemente = seite.Roof1.RoofElemente1
                Dim kamin As Galnelio.Dachzeichnung.Controls.Dachobjekt = dach.ListeStoerObjekte.Single()
                Dim vorher As Rectangle = Lage(kamin)
                Klick(dach, Mitte(kamin), Mitte(kamin))
                kamin.ContextMenu.MenuItems.Cast(Of MenuItem)().First(Function(m) m.Name = "mnuCopyDachobjektMenuItem").PerformClick()

                Dim ziel As New Point(200, 200)
                dach.RoofElemente_MouseMove(dach.Zeichenebene, New MouseEventArgs(MouseButtons.None, 0, ziel.X, ziel.Y, 0))
                dach.einfuegen()
                Assert.Equal(2, dach.ListeStoerObjekte.Count)
                Assert.Equal(vorher, Lage(dach.ListeStoerObjekte(0)))
                Assert.Equal(New Rectangle(ziel, vorher.Size), Lage(dach.ListeStoerObjekte(1)))
            End Sub, True)
    End Sub

End Class
