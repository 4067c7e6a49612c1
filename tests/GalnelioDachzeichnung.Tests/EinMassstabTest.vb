Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

''' <summary>
''' Ein Dach von 10 m x 6 m in der Zeichnung, die wie auf der Seite der Dachzeichnung bis 1000 x 1000 Pixel rollt
''' (UserDachZeichnung setzt AutoScrollMinSize): ein Massstab, das Dach im Rahmen, die Zeichenflaeche so gross wie das Dach.
''' </summary>
Public Class EinMassstabTest

    Private Shared Function Zeichnung(ByVal p_Fenster As Form) As UserRoofComplete
        Dim dach As New UserRoofComplete()
        dach.AutoScrollMinSize = New Size(1000, 1000)
        p_Fenster.Controls.Add(dach)
        dach.Size = New Size(700, 500)
        Dim daten As New Dachzeichnung()
        daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
            New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(10000, 0)),
            New RoofPoint(2, "", New PointF(10000, 6000)), New RoofPoint(3, "", New PointF(0, 6000))}
        dach.DatenZeichnung = daten
        dach.importDatenAusDatenDachzeichnung(daten)
        Return dach
    End Function

    ' Sparren, Schienen und Haken liegen im GetFactor, Module und Hindernisse im Zoom: nach einem Zoomschritt derselbe.
    <Fact>
    Public Sub NachZoomschritt_SparrenUndModuleImSelbenMassstab()
        Using fenster As New Form(), dach As UserRoofComplete = Zeichnung(fenster)
            dach.zoomIn()
            Assert.Equal(dach.RoofElemente1.ScaleFactor, dach.RoofElemente1.GetFactor(), 4)
        End Using
    End Sub

    ' Zu Beginn liegt das Dach im Rahmen; "Seite" (zoomFit) bringt diesen Zoom nach einem Zoomschritt zurueck.
    <Fact>
    Public Sub Dach_LiegtImRahmen_UndSeiteBringtEsZurueck()
        Using fenster As New Form(), dach As UserRoofComplete = Zeichnung(fenster)
            Dim zoom As Single = dach.RoofElemente1.ScaleFactor
            Assert.True(1000 * zoom <= dach.RoofFrame.Width AndAlso 600 * zoom <= dach.RoofFrame.Height)
            dach.zoomIn()
            dach.zoomFit()
            Assert.Equal(zoom, dach.RoofElemente1.ScaleFactor, 3)
        End Using
    End Sub

    ' Die Zeichenflaeche ist nach einem Zoomschritt so breit wie das Dach in diesem Zoom, auch ueber den Rahmen hinaus.
    <Fact>
    Public Sub Zeichenflaeche_SoGrossWieDasDach()
        Using fenster As New Form(), dach As UserRoofComplete = Zeichnung(fenster)
            dach.zoomIn()
            dach.zoomIn()
            Dim zoom As Single = dach.RoofElemente1.ScaleFactor
            Assert.InRange(dach.RoofElemente1.Width, CInt(1000 * zoom) - 1, CInt(1010 * zoom))
        End Using
    End Sub

    ' Gelesen, bevor die Seite ausgelegt ist: nach dem Auslegen und dem Besuch (RoofZoomBack) ist das Bild so gross wie der
    ' Rahmen und zeigt das Dach im Zoom der Seite (die Ebenen blieben im fruehen Bild).
    <Fact>
    Public Sub Bild_NachAuslegenUndBesuch_ImZoomDerSeite()
        Using fenster As New Form(), dach As UserRoofComplete = Zeichnung(fenster)
            dach.ColorRoof = Color.Green
            dach.Size = New Size(1100, 800)
            Assert.Equal(dach.RoofFrame.ClientSize, dach.RoofFrame.BackgroundImage.Size)
            dach.RoofElemente1.RoofZoomBack()
            Dim zoom As Single = dach.RoofElemente1.ScaleFactor
            Assert.Equal(dach.ColorRoof.ToArgb(), CType(dach.RoofFrame.BackgroundImage, Bitmap).GetPixel(CInt(990 * zoom), CInt(590 * zoom)).ToArgb())
        End Using
    End Sub

    ' Die Dachflaeche ist im Zoom gefuellt, nach einem Zoom - nicht in cm ueber das Dach hinaus.
    <Fact>
    Public Sub Dachflaeche_ImZoomGefuellt()
        Using fenster As New Form(), dach As UserRoofComplete = Zeichnung(fenster)
            dach.ColorRoof = Color.Green
            dach.zoomOut()
            Dim zoom As Single = dach.RoofElemente1.ScaleFactor
            Dim bild As Bitmap = CType(dach.RoofFrame.BackgroundImage, Bitmap)
            Assert.Equal(dach.ColorRoof.ToArgb(), bild.GetPixel(CInt(990 * zoom), CInt(300 * zoom)).ToArgb())
            Assert.NotEqual(dach.ColorRoof.ToArgb(), bild.GetPixel(CInt(1000 * zoom) + 20, CInt(300 * zoom)).ToArgb())
        End Using
    End Sub

    ' Die Dachpunkte sitzen nach einem Zoomschritt auf ihren Ecken (ein Kreis von 10 Pixeln um die Ecke).
    <Fact>
    Public Sub Dachpunkte_NachZoomschritt_AufDenEcken()
        Using fenster As New Form(), dach As UserRoofComplete = Zeichnung(fenster)
            dach.zoomIn()
            Dim ecke As PointF = dach.RoofElemente1.Dacheckpunkte_cm(2)
            Dim punkt As Rectangle = New Rectangle(dach.RoofElemente1.RoofpointsControls(2).Location, New Size(10, 10))
            Assert.True(punkt.Contains(CInt(ecke.X * dach.RoofElemente1.ScaleFactor), CInt(ecke.Y * dach.RoofElemente1.ScaleFactor)))
        End Using
    End Sub

    ' Der Rahmen bleibt im Steuerelement, wenn es kleiner wird.
    <Fact>
    Public Sub Rahmen_LiegtImSteuerelement()
        Using fenster As New Form(), dach As UserRoofComplete = Zeichnung(fenster)
            dach.Size = New Size(600, 400)
            Assert.True(dach.ClientRectangle.Contains(dach.RoofFrame.Bounds))
        End Using
    End Sub

    ' Ein Modulfeld wird im Zoom an seiner Lage gefuellt, nicht von der halben Hoehe der Flaeche bis ueber das Dach hinaus.
    <Fact>
    Public Sub Modulfeld_ImZoomAnSeinerLage()
        Using fenster As New Form(), dach As UserRoofComplete = Zeichnung(fenster), bild As New Bitmap(1100, 800)
            Dim feld As New Galnelio.Dachzeichnung.Controls.ModulField()
            feld.Right_mm = 3000 : feld.Bottom_mm = 2000
            dach.RoofElemente1.ListeModulFelder.Add(feld)
            Dim zoom As Single = dach.RoofElemente1.ScaleFactor
            Dim versatz As PointF = dach.RoofElemente1.DrawingOffset
            Using g As Graphics = Graphics.FromImage(bild)
                g.Clear(Color.Green)
                dach.RoofElemente1.DrawModulFelder(g)
            End Using
            Assert.Equal(Color.White.ToArgb(), bild.GetPixel(CInt(150 * zoom + versatz.X), CInt(100 * zoom + versatz.Y)).ToArgb())
            Assert.Equal(Color.Green.ToArgb(), bild.GetPixel(CInt(990 * zoom + versatz.X), CInt(590 * zoom + versatz.Y)).ToArgb())
        End Using
    End Sub

End Class
