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

    ' Der Rahmen bleibt im Steuerelement, wenn es kleiner wird.
    <Fact>
    Public Sub Rahmen_LiegtImSteuerelement()
        Using fenster As New Form(), dach As UserRoofComplete = Zeichnung(fenster)
            dach.Size = New Size(600, 400)
            Assert.True(dach.ClientRectangle.Contains(dach.RoofFrame.Bounds))
        End Using
    End Sub

End Class
