Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports System.Xml.Serialization
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

Public Class UserRoofCompleteTest

    ' A rectangular roof 10 m x 6 m is drawn through its data model, a module field of 2 rows and
    ' 3 columns is placed on it, the drawing is written as XML and read back: the read drawing has
    ' the same 4 corners and the same 2 x 3 = 6 modules.
    <Fact>
    Public Sub Dach_Modulfeld_XmlSpeichernUndLesen()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As New Dachzeichnung()
            daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                New RoofPoint(0, "", New PointF(0, 0)),
                New RoofPoint(1, "", New PointF(10000, 0)),
                New RoofPoint(2, "", New PointF(10000, 6000)),
                New RoofPoint(3, "", New PointF(0, 6000))}
            daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ
            dach.DatenZeichnung = daten
            dach.importDatenAusDatenDachzeichnung(daten)

            ' Modules 1000 x 1700 mm with 20 mm gaps, starting 500 mm from the left and 500 mm
            ' from the top edge.
            Dim feld As New Controls.ModulField()
            feld.Left_mm = 500
            feld.Top_mm = 500
            feld.ModulAbmessungen_mm = New Size(1000, 1700)
            feld.ModulGroesse = New Size(20, 20)
            feld.IstModulFeld = True
            feld.Zeilenanzahl = 2
            feld.Spaltenanzahl = 3
            dach.RoofElemente1.AddModulFeld(feld)
            Assert.Equal(6, dach.RoofElemente1.ListePVModule.Count)

            Dim gespeichert As Dachzeichnung = dach.RoofElemente1.toDatenDachzeichnung(New Dachzeichnung(), False, True)
            ' The record kept as an undo step holds the same 6 modules.
            Assert.Equal(6, dach.RoofElemente1.toDatenDachzeichnung(New Dachzeichnung(), True, False).ListePVModule.Count)

            ' The drawing writes its corners back where the data model put them: the lowest
            ' corner at Y 0, X from the leftmost corner.
            Assert.Equal(4, gespeichert.ListeDachEckpunkte.Count)
            For i As Integer = 0 To 3
                Assert.Equal(daten.ListeDachEckpunkte(i).DirektePosition_mm, gespeichert.ListeDachEckpunkte(i).DirektePosition_mm)
            Next
            Assert.Equal(6, gespeichert.ListePVModule.Count)
            ' Each saved module spans its drawn size: its lower left and upper right corner differ.
            For Each modul As PVModul In gespeichert.ListePVModule
                Assert.NotEqual(modul.ListeEckpunkteVonLinksUnten_m(0), modul.ListeEckpunkteVonLinksUnten_m(2))
            Next

            Dim serializer As New XmlSerializer(GetType(Dachzeichnung))
            Dim text As New StringWriter()
            serializer.Serialize(text, gespeichert)
            Dim gelesen As Dachzeichnung = DirectCast(serializer.Deserialize(New StringReader(text.ToString())), Dachzeichnung)

            Assert.Equal(4, gelesen.ListeDachEckpunkte.Count)
            For i As Integer = 0 To 3
                Assert.Equal(gespeichert.ListeDachEckpunkte(i).DirektePosition_mm, gelesen.ListeDachEckpunkte(i).DirektePosition_mm)
            Next
            Assert.Equal(6, gelesen.ListePVModule.Count)
            ' The roof covering of the drawing's data is saved with it.
            Assert.Equal(Galnelio.Typ.Dacheindeckung.BIBERSCHWANZ.TextKey, gelesen.Dacheindeckung.TextKey)

            ' Removing the first module leaves 6 - 1 = 5; the module's area goes back to the free
            ' roof area, which the placement preparation computes.
            dach.RoofElemente1.VorbereitenModulplatzierung()
            dach.RoofElemente1.DeleteModul(0)
            Assert.Equal(5, dach.RoofElemente1.ListePVModule.Count)
            For i As Integer = 0 To 5
                Assert.Equal(gespeichert.ListePVModule(i).Position_m, gelesen.ListePVModule(i).Position_m)
            Next
        End Using
    End Sub

    ' A rail laid for module field 1 is saved with the drawing and read back into a new control:
    ' it comes back once, still assigned to module field 1.
    <Fact>
    Public Sub Schiene_SpeichernUndLesen()
        Dim gespeichert As Dachzeichnung
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            dach.DatenZeichnung = daten
            dach.importDatenAusDatenDachzeichnung(daten)
            dach.RoofElemente1.ListeSchienen.Add(New Controls.Rail(New PointF(100, 50), 1, dach.RoofElemente1, New SizeF(300, 4), New List(Of Integer) From {1}, Nothing))
            gespeichert = dach.RoofElemente1.toDatenDachzeichnung(New Dachzeichnung(), False, True)
        End Using
        gespeichert.ListeDachEckpunkte = RechteckDach().ListeDachEckpunkte
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            dach.DatenZeichnung = gespeichert
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(gespeichert)
            Assert.Equal(1, dach.RoofElemente1.ListeSchienen.Count)
            Assert.Equal(New List(Of Integer) From {1}, dach.RoofElemente1.ListeSchienen(0).modulfeldIDList)
        End Using
    End Sub

    ' A rail of 300 x 4 cm at (100, 50) cm and a roof hook at (400, 200) cm are saved with the
    ' same corners before and after a zoom step: the rail stays 3 m long (the corners came from
    ' the drawn place in pixels, so the saved rail grew and moved with the zoom).
    <Fact>
    Public Sub Schiene_UndHaken_UnabhaengigVomZoomGespeichert()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            Dim re As RoofElemente = dach.RoofElemente1
            re.ListeSchienen.Add(New Controls.Rail(New PointF(100, 50), re.ScaleFactor, re, New SizeF(300, 4), New List(Of Integer), Nothing))
            re.RafterPoints.Add(New Controls.RafterPoint(New PointF(400, 200), re.ScaleFactor, re))
            Dim vorher As Dachzeichnung = re.toDatenDachzeichnung(New Dachzeichnung(), False, True)
            dach.zoomIn()
            Dim nachher As Dachzeichnung = re.toDatenDachzeichnung(New Dachzeichnung(), False, True)
            Dim ecken As List(Of PointF) = nachher.ListeSchienen(0).ListeEckpunkteVonLinksUnten_m
            Assert.Equal(3.0F, ecken(1).X - ecken(0).X, 3)
            Assert.Equal(vorher.ListeSchienen(0).ListeEckpunkteVonLinksUnten_m, ecken)
            Assert.Equal(vorher.ListeDachhaken(0).ListeEckpunkteVonLinksUnten_m, nachher.ListeDachhaken(0).ListeEckpunkteVonLinksUnten_m)
        End Using
    End Sub

    ' A rail of a drawing without a mounting system is selected and deselected again: it ends
    ' unselected. Its context menu's delete entry then removes it from the drawing.
    <Fact>
    Public Sub Schiene_OhneGestellsystem_Abwaehlen()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            Dim re As RoofElemente = dach.RoofElemente1
            Dim schiene As New Controls.Rail(New PointF(100, 50), re.ScaleFactor, re, New SizeF(300, 4), New List(Of Integer), Nothing)
            re.ListeSchienen.Add(schiene)
            schiene.Selected = True
            schiene.Selected = False
            Assert.False(schiene.Selected)
            For Each eintrag As MenuItem In schiene.ContextMenu.MenuItems
                If eintrag.Name = "Cont_DeleteRail" Then eintrag.PerformClick()
            Next
            Assert.DoesNotContain(schiene, re.ListeSchienen)
        End Using
    End Sub

    ' The coordinate origin is moved to a point of a panel wider than high: its vertical part is
    ' taken from the panel's half height.
    <Fact>
    Public Sub Koordinatenursprung_Verschieben()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            Dim re As RoofElemente = dach.RoofElemente1
            re.Size = New Size(800, 400)
            re.MoveCoordinateTo(New Point(600, 300))
            Assert.Equal(CSng(CInt((300 - 200) / re.ScaleFactor)), re.Origin_cm.Y)
        End Using
    End Sub

    ' The drawing switches its views: module view, string wiring and the cabling layer. The
    ' cabling layer of a roof without cables starts in cable drawing mode.
    <Fact>
    Public Sub Ansichten_Wechseln()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            For Each modus As enumDachModus In New enumDachModus() {enumDachModus.ModulEbene, enumDachModus.Strangverschaltung, enumDachModus.StrangverschaltungVekabelungsEbene}
                dach.RoofElemente1.DachModus = modus
                Assert.Equal(modus, dach.RoofElemente1.DachModus)
            Next
            Assert.True(dach.kabelModus)
        End Using
    End Sub

    ' A module field of 2 x 3 modules 1000 x 1700 mm at 500 mm from the left edge is moved as a
    ' whole: 100 cm to the right puts the first module at 500 + 1000 = 1500 mm; another 800 cm
    ' would take the field (3 x 1000 + 2 x 20 = 3040 mm wide, from 1500 mm) past the 10 m eaves,
    ' so that move is refused and the field stays.
    <Fact>
    Public Sub Module_Verschieben()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            Dim feld As New Controls.ModulField()
            feld.Left_mm = 500
            feld.Top_mm = 500
            feld.ModulAbmessungen_mm = New Size(1000, 1700)
            feld.ModulGroesse = New Size(20, 20)
            feld.IstModulFeld = True
            feld.Zeilenanzahl = 2
            feld.Spaltenanzahl = 3
            dach.RoofElemente1.AddModulFeld(feld)
            Dim erstes As Controls.PVModul = dach.RoofElemente1.ListePVModule(0)
            Dim x_mm As Integer = erstes.PositionInMM.X
            For Each modul As Controls.PVModul In dach.RoofElemente1.ListePVModule
                modul.Selected = True
            Next

            Assert.True(dach.RoofElemente1.SelectedModulShiftStart(100, 0))
            Assert.Equal(x_mm + 1000, erstes.PositionInMM.X)
            Assert.False(dach.RoofElemente1.SelectedModulShiftStart(800, 0))
            Assert.Equal(x_mm + 1000, erstes.PositionInMM.X)
        End Using
    End Sub

    ' A chimney 1 m x 1 m at x 4 m, y 1 m of the drawing's data is read into the control and
    ' saved back with the same corners (4, 1), (4, 2), (5, 2), (5, 1) m.
    <Fact>
    Public Sub Kamin_LesenUndSpeichern()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            daten.ListeDachobjekte.Add(CType(daten.createDachobjekt(1, enumDisturbObjektType.KaminEckig, "Kamin", 400, 100, 1, 1, 0, 1.5D, 0), Data.Dachobjekt))
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            Assert.Equal(1, dach.RoofElemente1.ListeStoerObjekte.Count)

            Dim gespeichert As Dachzeichnung = dach.RoofElemente1.toDatenDachzeichnung(New Dachzeichnung(), False, True)
            Assert.Equal(1, gespeichert.ListeDachobjekte.Count)
            Assert.Equal(daten.ListeDachobjekte(0).ListeEckpunkteVonLinksUnten_m, gespeichert.ListeDachobjekte(0).ListeEckpunkteVonLinksUnten_m)
        End Using
    End Sub

    ' A chimney 1 m x 1 m at x 8 m is copied three times along X with 0.5 m spacing, starting
    ' 7.5 m to its left: the copies land at 0.5, 2, 3.5 and 5 m, so the roof holds 5 chimneys
    ' at 5 different places (every copy after the first went to the same place).
    <Fact>
    Public Sub Hindernis_NachAnzahlKopieren()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            daten.ListeDachobjekte.Add(CType(daten.createDachobjekt(1, enumDisturbObjektType.KaminEckig, "Kamin", 800, 100, 1, 1, 0, 1.5D, 0), Data.Dachobjekt))
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            Dim re As RoofElemente = dach.RoofElemente1
            Dim kamin As Controls.Dachobjekt = re.ListeStoerObjekte(0)
            re.CopyDachobjekt(kamin)
            re.MousePositionOnRoof = New Point(CInt(kamin.LocationRelativeToFormOriginInUnit.X - 750 * re.ScaleFactor), CInt(kamin.LocationRelativeToFormOriginInUnit.Y))
            re.multicopySelection(3, 0, 0.5F, 0, True, False, False, False)

            Dim gespeichert As Dachzeichnung = re.toDatenDachzeichnung(New Dachzeichnung(), False, True)
            Assert.Equal(5, gespeichert.ListeDachobjekte.Count)
            Assert.Equal(5, gespeichert.ListeDachobjekte.Select(Function(o) Math.Round(o.ListeEckpunkteVonLinksUnten_m(0).X, 1)).Distinct().Count())
        End Using
    End Sub

    ' Two portrait modules 1000 x 1700 mm and one landscape module 1700 x 1000 mm lie in one row
    ' without module fields: the fields rebuilt row by row hold all 3 modules (the landscape one
    ' matched no field of its row and was left out).
    <Fact>
    Public Sub Modulfelder_ReihenweiseMitZweiGroessen()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            For Each feldDaten As Tuple(Of Integer, Size, Integer) In {Tuple.Create(500, New Size(1000, 1700), 2), Tuple.Create(4000, New Size(1700, 1000), 1)}
                Dim feld As New Controls.ModulField()
                feld.Left_mm = feldDaten.Item1
                feld.Top_mm = 500
                feld.ModulAbmessungen_mm = feldDaten.Item2
                feld.ModulGroesse = New Size(20, 20)
                feld.IstModulFeld = True
                feld.Zeilenanzahl = 1
                feld.Spaltenanzahl = feldDaten.Item3
                dach.RoofElemente1.AddModulFeld(feld)
            Next
            Assert.Equal(3, dach.RoofElemente1.ListePVModule.Count)

            dach.RoofElemente1.ListeModulFelder.Clear()
            dach.RoofElemente1.loescheModulfelder(True)
            Assert.Equal(3, dach.RoofElemente1.ListeModulFelder.Sum(Function(f) f.arrPVmodule.Count))
        End Using
    End Sub

    ' The program redraws the roof's background (after showing shadows) with UpdateBackground:
    ' the picture lands on the background layer.
    <Fact>
    Public Sub Hintergrund_Zeichnen()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            dach.UpdateBackground()
            Assert.NotNull(dach.RoofElemente1.BackgroundPicture.Image)
        End Using
    End Sub

    ' A shadow is stored for a chimney that is no longer on the roof, and the roof holds nothing
    ' else that casts one: the stale shadow is dropped, and the print legend's check on the
    ' emptied list answers that every shadow is at its default height.
    <Fact>
    Public Sub Schatten_OhneHindernis_Entfernt()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            Dim re As RoofElemente = dach.RoofElemente1
            re.setSchatten(New List(Of Shadow) From {New Shadow() With {.ShadyID = "Kamin 1"}}, "", "")
            re.clearUeberfluessigenSchatten()
            Assert.Empty(re.getSchatten())
            Assert.True(re.checkLegendeOnlyDefaultMinToMax())
        End Using
    End Sub

    ' A two-dimensional rack (a base rail, no mounting system chosen) whose support rails are
    ' not laid: the overhang check of a 1 x 1 module field runs through, clears the module's
    ' earlier error mark and marks nothing.
    <Fact>
    Public Sub Kragarm_GrundschieneOhneTragschienen()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            Dim re As RoofElemente = dach.RoofElemente1
            Dim feld As New Controls.ModulField()
            feld.Left_mm = 500
            feld.Top_mm = 500
            feld.ModulAbmessungen_mm = New Size(1000, 1700)
            feld.ModulGroesse = New Size(20, 20)
            feld.IstModulFeld = True
            feld.Zeilenanzahl = 1
            feld.Spaltenanzahl = 1
            re.AddModulFeld(feld)
            Dim pvModule As List(Of Controls.PVModul) = re.ListePVModule
            pvModule(0).HasError = True
            Dim schienen As New List(Of Controls.Rail) From {
                New Controls.Rail(New PointF(50, 50), re.ScaleFactor, re, New SizeF(300, 4), Nothing, enumArtDerSchiene.Grundschiene)}

            RoofElemente.UeberschrittenenKragarmPruefen(400D, 100D, pvModule, schienen, New List(Of Controls.RafterPoint), re, False)

            Assert.False(pvModule(0).HasError)
        End Using
    End Sub

    ' A new module 1000 x 1700 mm with 20 mm gaps, not yet on the roof (as when it snaps into
    ' the grid), whose free area is just its own place and which has no neighbour: it fits only
    ' without both gaps, and checking it a second time gives True again.
    <Fact>
    Public Sub ModulPasst_OhneAbstaende_ZweimalGeprueft()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            Dim re As RoofElemente = dach.RoofElemente1
            Dim feld As New Controls.ModulField()
            feld.Left_mm = 500
            feld.Top_mm = 500
            feld.ModulAbmessungen_mm = New Size(1000, 1700)
            feld.ModulGroesse = New Size(20, 20)
            feld.IstModulFeld = True
            feld.Zeilenanzahl = 1
            feld.Spaltenanzahl = 1
            re.AddModulFeld(feld)
            Dim modul As Controls.PVModul = re.ListePVModule(0)
            modul.modulAbstandInMM = New Size(20, 20)
            re.ListePVModule.Remove(modul)
            Dim frei As New Region(New Rectangle(modul.locationInMM, modul.sizeInMM))
            Dim dachflaeche As New Region(New Rectangle(0, 0, 10000, 6000))

            Assert.True(re.ModulPasst(True, True, modul, frei, dachflaeche))
            Assert.True(re.ModulPasst(True, True, modul, frei, dachflaeche))
        End Using
    End Sub

    ' The south edge of a 10 m x 6 m roof whose pitch is not set (0 degrees) is drawn with the
    ' drawing's scale: one line 5 px thick along the lower edge, as long as the roof is wide,
    ' 1000 cm x ScaleFactor.
    <Fact>
    Public Sub Suedkante_OhneNeigung_Gezeichnet()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As Dachzeichnung = RechteckDach()
            dach.DatenZeichnung = daten
            dach.SizeInCM = New Size(1000, 600)
            dach.importDatenAusDatenDachzeichnung(daten)
            Using bild As New Bitmap(800, 500), grafik As Graphics = Graphics.FromImage(bild)
                grafik.Clear(Color.White)
                dach.RoofElemente1.drawSueden(grafik)
                Dim minX As Integer = Integer.MaxValue, maxX As Integer = -1, minY As Integer = Integer.MaxValue, maxY As Integer = -1
                For x As Integer = 0 To bild.Width - 1
                    For y As Integer = 0 To bild.Height - 1
                        If bild.GetPixel(x, y).ToArgb() <> Color.White.ToArgb() Then
                            minX = Math.Min(minX, x) : maxX = Math.Max(maxX, x)
                            minY = Math.Min(minY, y) : maxY = Math.Max(maxY, y)
                        End If
                    Next
                Next
                Dim breite As Integer = CInt(1000 * dach.RoofElemente1.ScaleFactor)
                Assert.InRange(maxX - minX, breite - 2, breite + 2)
                Assert.InRange(maxY - minY, 0, 5)
            End Using
        End Using
    End Sub

    Private Shared Function RechteckDach() As Dachzeichnung
        Dim daten As New Dachzeichnung()
        daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
            New RoofPoint(0, "", New PointF(0, 0)),
            New RoofPoint(1, "", New PointF(10000, 0)),
            New RoofPoint(2, "", New PointF(10000, 6000)),
            New RoofPoint(3, "", New PointF(0, 6000))}
        Return daten
    End Function

End Class
