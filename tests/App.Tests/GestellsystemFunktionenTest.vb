Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

Public Class GestellsystemFunktionenTest

    ''' <summary>A roof of 10 x 6 m as the roof drawing lays it out (as PVGeneratorTest).</summary>
    Private Shared Function NeuesDach(ByVal fenster As Form) As UserRoofComplete
        Dim dach As New UserRoofComplete()
        fenster.Controls.Add(dach)
        Dim daten As New Dachzeichnung()
        daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
            New RoofPoint(0, "", New PointF(0, 0)),
            New RoofPoint(1, "", New PointF(10000, 0)),
            New RoofPoint(2, "", New PointF(10000, 6000)),
            New RoofPoint(3, "", New PointF(0, 6000))}
        dach.setDaten(daten)
        dach.importDatenAusDatenDachzeichnung(daten)
        Return dach
    End Function

    ' A rail from x 100 to 500 cm at y 200, 4 cm high, over rafters 8 cm wide at left 50, 160 and
    ' 300 cm: the rafter at 50 (centre 54) lies left of the rail, so the points sit where the centre
    ' lines 164 and 304 cross the rail's centre line 202. A point is 10 cm wide, so its corner lies
    ' 5 cm up and left: (159, 197) and (299, 197).
    <Fact>
    Public Sub Befestigungspunkte_an_den_Kreuzungen_von_Schiene_und_Sparren()
        Using fenster As New Form()
            Dim dachElemente As RoofElemente = NeuesDach(fenster).RoofElemente
            Dim schiene As New Controls.Rail(New PointF(100, 200), 1, dachElemente, New SizeF(400, 4), New List(Of Integer), enumArtDerSchiene.Montageschiene)
            Dim sparren As New List(Of Controls.Dachkonstruktion)
            For Each links_cm As Integer In {50, 160, 300}
                sparren.Add(New Controls.Dachkonstruktion(links_cm, New PointF(links_cm, 0), 1, dachElemente, New SizeF(8, 600)))
            Next
            Dim punkte As New List(Of Controls.RafterPoint)

            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(punkte, New List(Of Controls.Rail) From {schiene}, sparren, dachElemente, True, 8)

            Assert.Equal({New Point(159, 197), New Point(299, 197)}, punkte.Select(Function(p) p.Location).ToArray())
        End Using
    End Sub

    ' A vertical rail does not cross vertical rafters: no point.
    <Fact>
    Public Sub Keine_Befestigungspunkte_wo_Schiene_und_Sparren_parallel_liegen()
        Using fenster As New Form()
            Dim dachElemente As RoofElemente = NeuesDach(fenster).RoofElemente
            Dim schiene As New Controls.Rail(New PointF(160, 100), 1, dachElemente, New SizeF(4, 400), New List(Of Integer), enumArtDerSchiene.Montageschiene)
            Dim sparren As New List(Of Controls.Dachkonstruktion) From {
                New Controls.Dachkonstruktion(1, New PointF(158, 0), 1, dachElemente, New SizeF(8, 600))}
            Dim punkte As New List(Of Controls.RafterPoint)

            GestellsystemFunktionen.setzeBefestigungspunkteDkKreuzungsPunkt(punkte, New List(Of Controls.Rail) From {schiene}, sparren, dachElemente, True, 8)

            Assert.Empty(punkte)
        End Using
    End Sub

End Class
