Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Xunit

Public Class KabelTest

    ' Two junction boxes, the minus pole of the first at (100, 50), the plus pole of the second at
    ' (300, 200). An L-shaped cable goes down from the minus pole to the plus pole's height and
    ' then across: (100, 50), (100, 200), (300, 200); the mirrored L goes across first: (100, 50),
    ' (300, 50), (300, 200). Both cables land in the drawing's cable list.
    <Fact>
    Public Sub KabelAlsLUndGespiegeltesL_Verlauf()
        Using fenster As New Form(), dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            Dim daten As New Data.Dachzeichnung()
            daten.ListeDachEckpunkte = New List(Of Data.RoofPoint) From {
                New Data.RoofPoint(0, "", New PointF(0, 0)),
                New Data.RoofPoint(1, "", New PointF(10000, 0)),
                New Data.RoofPoint(2, "", New PointF(10000, 6000)),
                New Data.RoofPoint(3, "", New PointF(0, 6000))}
            dach.DatenZeichnung = daten
            dach.importDatenAusDatenDachzeichnung(daten)
            dach.SizeInCM = New Size(1000, 600)
            Dim zeichnung As RoofElemente = dach.RoofElemente1
            zeichnung.listeKabel = New List(Of Controls.Kabel)()

            Dim dose1 As New Controls.AnschlussDosePVModul()
            dose1.PosMinusPol = New Point(100, 50)
            Dim dose2 As New Controls.AnschlussDosePVModul()
            dose2.PosPlusPol = New Point(300, 200)

            zeichnung.VerbindungLErzeugen(dose1, dose2, enumAnlegeArtDesKabels.Automatisch)
            Assert.Equal(New PointF() {New PointF(100, 50), New PointF(100, 200), New PointF(300, 200)}, zeichnung.listeKabel(0).listeVerlaufKabel.ToArray())

            zeichnung.VerbindungGespiegeltesLErzeugen(dose1, dose2, enumAnlegeArtDesKabels.Automatisch)
            Assert.Equal(New PointF() {New PointF(100, 50), New PointF(300, 50), New PointF(300, 200)}, zeichnung.listeKabel(1).listeVerlaufKabel.ToArray())
            Assert.Equal(2, zeichnung.listeKabel.Count)

            ' Portrait modules far apart: the cable runs over the module at half height between
            ' the poles, (50 + 200) / 2 = 125.
            zeichnung.VerbindungUeberModulErzeugen(dose1, dose2, Nothing, Nothing, True, enumAnlegeArtDesKabels.Automatisch, True)
            Assert.Equal(New PointF() {New PointF(100, 50), New PointF(100, 125), New PointF(300, 125), New PointF(300, 200)}, zeichnung.listeKabel(2).listeVerlaufKabel.ToArray())
        End Using
    End Sub

    ' A 10 m x 6 m roof with an empty cable list; the cable ends' bars are 20 long.
    Private Shared Function DachMitKabelliste(ByVal p_Fenster As Form, ByVal p_Dach As UserRoofComplete) As RoofElemente
        p_Fenster.Controls.Add(p_Dach)
        Dim daten As New Data.Dachzeichnung()
        daten.ListeDachEckpunkte = New List(Of Data.RoofPoint) From {
            New Data.RoofPoint(0, "", New PointF(0, 0)),
            New Data.RoofPoint(1, "", New PointF(10000, 0)),
            New Data.RoofPoint(2, "", New PointF(10000, 6000)),
            New Data.RoofPoint(3, "", New PointF(0, 6000))}
        p_Dach.DatenZeichnung = daten
        p_Dach.importDatenAusDatenDachzeichnung(daten)
        p_Dach.SizeInCM = New Size(1000, 600)
        Dim zeichnung As RoofElemente = p_Dach.RoofElemente1
        zeichnung.listeKabel = New List(Of Controls.Kabel)()
        zeichnung.decAnschlussDoseAbstandDurchmesser = 20
        Return zeichnung
    End Function

    ' The cable end at the box of an upright module ends in an upright bar (its last point lies
    ' below the one before), at the box of a module lying flat in a level bar: the module counts
    ' as upright only in the first case.
    <Fact>
    Public Sub Kabelende_HochkantOderQuer()
        Using fenster As New Form(), dach As New UserRoofComplete()
            Dim zeichnung As RoofElemente = DachMitKabelliste(fenster, dach)
            Dim dose As New Controls.AnschlussDosePVModul() With {.IDAnschlussDose = 1}
            zeichnung.listeAnschlussDosenPVModul = New List(Of Controls.AnschlussDosePVModul) From {dose}
            Dim modul As New Controls.PVModul() With {.IDAnschlussDose = 1}

            zeichnung.EndKabelErzeugen(dose, True, enumAnlegeArtDesKabels.Automatisch)
            Assert.True(zeichnung.istModulHochkant(modul))

            zeichnung.listeKabel.Clear()
            zeichnung.EndKabelErzeugen(dose, False, enumAnlegeArtDesKabels.Automatisch)
            Assert.False(zeichnung.istModulHochkant(modul))
        End Using
    End Sub

    ' Deleting the automatic cables, here the cable end at a box's minus pole, leaves the pole
    ' free; a user-defined cable end stays, and deleting the user-defined cables frees its pole.
    <Fact>
    Public Sub KabelLoeschen_PolWirdFrei()
        Using fenster As New Form(), dach As New UserRoofComplete()
            Dim zeichnung As RoofElemente = DachMitKabelliste(fenster, dach)
            Dim dose As New Controls.AnschlussDosePVModul() With {.IDAnschlussDose = 1}
            zeichnung.listeAnschlussDosenPVModul = New List(Of Controls.AnschlussDosePVModul) From {dose}

            zeichnung.EndKabelErzeugen(dose, True, enumAnlegeArtDesKabels.Automatisch)
            Assert.True(dose.MinusPolBelegt)
            zeichnung.automatischErzeugteKabelLoeschen(True)
            Assert.Empty(zeichnung.listeKabel)
            Assert.False(dose.MinusPolBelegt)

            zeichnung.EndKabelErzeugen(dose, True, enumAnlegeArtDesKabels.Benutzerdefiniert)
            zeichnung.automatischErzeugteKabelLoeschen(True)
            Assert.True(dose.MinusPolBelegt)
            zeichnung.benutzerDefinierteKabelLoeschen(True)
            Assert.Empty(zeichnung.listeKabel)
            Assert.False(dose.MinusPolBelegt)
        End Using
    End Sub

End Class
