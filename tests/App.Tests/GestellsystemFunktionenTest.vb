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
    ' 5 cm up and left: (159, 197) and (299, 197) in cm (its Location is its place in the scaled picture).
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

            Assert.Equal({New PointF(159, 197), New PointF(299, 197)}, punkte.Select(Function(p) New PointF(p.Left_cm, p.Top_cm)).ToArray())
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

    ' Insertion rails of a one-layer insertion system: two rows of one module 1700 mm wide and
    ' 1000 mm high, the rows 20 mm apart (tops at 0 and 1020 mm). Each row gets a rail in the middle
    ' of the gap on both edges, the two rows share the middle one: lines at 0 - 10 = -10,
    ' 1000 + 10 = 1010 and 2020 + 10 = 2030 mm. Each runs 1700 + 2 * 50 + 20 = 1820 mm, centred on
    ' the row (x from -60 mm), 4 cm wide centred on its line: tops at -1 - 2 = -3, 99 and 201 cm.
    <Fact>
    Public Sub Einlegeschienen_an_den_Reihenkanten_teilen_sich_die_Fuge()
        Using fenster As New Form()
            Dim dachElemente As RoofElemente = NeuesDach(fenster).RoofElemente
            Dim reihen As New SortedDictionary(Of Double, List(Of Controls.ModulReihe))
            For Each oben_mm As Integer In {0, 1020}
                Dim modul As New Controls.PVModul()
                modul.sizeInMM = New Size(1700, 1000)
                modul.PositionInMM = New Point(0, oben_mm)
                reihen.Add(oben_mm, New List(Of Controls.ModulReihe) From {New Controls.ModulReihe(New List(Of Controls.PVModul) From {modul})})
            Next
            Dim schienen As New List(Of Controls.Rail)

            GestellsystemFunktionen.setzeSchienenEinlegeschienen(schienen, New SortedDictionary(Of Double, List(Of Controls.ModulSpalte)), reihen, 0.05D, 0.04D, 1, dachElemente, True, 0.02D, 0.02D)

            Assert.Equal({-3.0F, 99.0F, 201.0F}, schienen.Select(Function(r) r.Top_cm).ToArray())
            Assert.All(schienen, Sub(r) Assert.Equal(New SizeF(182, 4), r.RailSize))
            Assert.All(schienen, Sub(r) Assert.Equal(-6.0F, r.Left_cm))
        End Using
    End Sub

    ' One row of two modules 170 cm wide (left edges at 200 and 372 cm, top at 100 cm) on one cross
    ' rail from 195 to 547 cm, rafters at left 150 and 400 cm, end clamps 5 cm from the edge. A left
    ' extension lengthens the shared rail once, to the rafter left of the row: by 200 - 150 - 5 =
    ' 45 cm, so it then starts at 150 cm.
    <Fact>
    Public Sub Gemeinsame_Querschiene_wird_nach_links_nur_einmal_verlaengert()
        Using fenster As New Form()
            Dim dachElemente As RoofElemente = NeuesDach(fenster).RoofElemente
            Dim reihe As New List(Of Controls.PVModul)
            For Each links_mm As Integer In {2000, 3720}
                Dim modul As New Controls.PVModul()
                modul.sizeInMM = New Size(1700, 1000)
                modul.PositionInMM = New Point(links_mm, 1000)
                reihe.Add(modul)
            Next
            reihe(0).RechteNachbarn.Add(reihe(1))
            reihe(1).LinkeNachbarn.Add(reihe(0))
            Dim schiene As New Controls.Rail(New PointF(195, 150), 1, dachElemente, New SizeF(352, 4), New List(Of Integer), enumArtDerSchiene.Montageschiene)
            Dim sparren As New List(Of Controls.Dachkonstruktion)
            For Each links_cm As Integer In {150, 400}
                sparren.Add(New Controls.Dachkonstruktion(links_cm, New PointF(links_cm, 0), 1, dachElemente, New SizeF(8, 600)))
            Next

            GestellsystemFunktionen.UeberkragungKoriegierenEinlagig(reihe, Galnelio.Typ.Richtung.LINKS, New List(Of Controls.Rail) From {schiene}, sparren, False, True,
                                                                   sparren(0).ArtDerDachkonstruktion, 0.04D, True, 5.0, Nothing)

            Assert.Equal(150.0F, schiene.Left_cm)
        End Using
    End Sub

End Class
