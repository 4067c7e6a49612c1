Imports System.Drawing
Imports System.IO
Imports Xunit

''' <summary>
''' Der CAD-Export eines Dachs (ModPVscout.77 CadExportDach).
''' </summary>
Public Class CadExportTest
    ''' <summary>
    ''' Ein Dach von 1,8 m x 1,1 m als DXF: seine Kontur steht als geschlossene POLYLINE (R12) auf der
    ''' Ebene DACH, mit je Eckpunkt einem VERTEX in Metern von links unten und einem SEQEND.
    ''' </summary>
    <Fact>
    Public Sub CadExport_SchreibtDieDachkonturInMetern()
        ' Die Ecken, wie das Dach sie hält (RoofPoint: je Ecke ihr Punkt in Metern von links unten).
        Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
        daten.ListeDachEckpunkte = New List(Of Galnelio.Dachzeichnung.Data.RoofPoint)
        For Each ecke As PointF In {New PointF(0, 0), New PointF(1.8F, 0), New PointF(1.8F, 1.1F), New PointF(0, 1.1F)}
            Dim punkt As New Galnelio.Dachzeichnung.Data.RoofPoint()
            punkt.ListeEckpunkteVonLinksUnten_m = New List(Of PointF) From {ecke}
            daten.ListeDachEckpunkte.Add(punkt)
        Next
        Dim pfad As String = Path.Combine(Path.GetTempPath(), "y12b_" & Guid.NewGuid().ToString("N") & ".dxf")
        Try
            ModPVscout.CadExportDach(daten, pfad)
            Dim zeilen As String() = File.ReadAllLines(pfad)
            Dim i As Integer = Array.IndexOf(zeilen, "POLYLINE")
            Assert.True(i >= 0)
            Assert.Equal({"8", "DACH", "66", "1", "70", "1"}, zeilen.Skip(i + 1).Take(6).ToArray())
            Dim punkte As New List(Of PointF)
            For k As Integer = i + 7 To i + 7 + 4 * 8 - 1 Step 8
                Assert.Equal({"0", "VERTEX", "8", "DACH", "10"}, zeilen.Skip(k).Take(5).ToArray())
                punkte.Add(New PointF(Single.Parse(zeilen(k + 5), Globalization.CultureInfo.InvariantCulture), Single.Parse(zeilen(k + 7), Globalization.CultureInfo.InvariantCulture)))
            Next
            Assert.Equal({"0", "SEQEND"}, zeilen.Skip(i + 7 + 4 * 8).Take(2).ToArray())
            Assert.Equal(daten.getDachEckpunkteVonLinksUnten_m(), punkte.ToArray())
            Assert.Contains(New PointF(1.8F, 1.1F), punkte)
            Assert.Equal("EOF", zeilen.Last())
        Finally
            If File.Exists(pfad) Then File.Delete(pfad)
        End Try
    End Sub

    ''' <summary>
    ''' Eine Querschiene des Dachs (die Art, die die Schrägdach-Systeme legen) steht als geschlossene
    ''' POLYLINE auf der Ebene SCHIENEN, mit ihren vier Eckpunkten.
    ''' </summary>
    <Fact>
    Public Sub CadExport_SchreibtDieQuerschienenAufDieEbeneSchienen()
        Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
        Dim schiene As New Galnelio.Dachzeichnung.Data.Rail()
        schiene.Art = Galnelio.Dachzeichnung.enumArtDerSchiene.Querschiene
        schiene.ListeEckpunkteVonLinksUnten_m = New List(Of PointF) From {New PointF(0.5F, 1), New PointF(11.5F, 1), New PointF(11.5F, 1.04F), New PointF(0.5F, 1.04F)}
        daten.ListeSchienen.Add(schiene)
        Dim pfad As String = Path.Combine(Path.GetTempPath(), "y12b_" & Guid.NewGuid().ToString("N") & ".dxf")
        Try
            ModPVscout.CadExportDach(daten, pfad)
            Dim zeilen As String() = File.ReadAllLines(pfad)
            Dim i As Integer = Array.IndexOf(zeilen, "SCHIENEN")
            Assert.True(i >= 0)
            Assert.Equal({"POLYLINE", "8", "SCHIENEN", "66", "1", "70", "1", "0", "VERTEX", "8", "SCHIENEN", "10", "0.5", "20", "1"}, zeilen.Skip(i - 2).Take(15).ToArray())
        Finally
            If File.Exists(pfad) Then File.Delete(pfad)
        End Try
    End Sub

End Class
