Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

Public Class PVGeneratorTest

    ''' <summary>Ein Modul der Datenbank, wie es die Dachzeichnung sieht: 1000 mm breit, 1700 mm lang.</summary>
    Private Class Modul1000x1700
        Implements Galnelio.Interface.Zeichnung.IPVModul

        Public ReadOnly Property Modulneigung_grad As Decimal Implements Galnelio.Interface.Zeichnung.IPVModul.Modulneigung_grad
            Get
                Return 0
            End Get
        End Property
        Public ReadOnly Property Technologie As Galnelio.Typ.Zellen Implements Galnelio.Interface.Zeichnung.IPVModul.Technologie
            Get
                Return Galnelio.Typ.Zellen.MONOKRISTALLIEN
            End Get
        End Property
        Public ReadOnly Property Zellenmaterial As Galnelio.Typ.Zellenmaterial Implements Galnelio.Interface.Zeichnung.IPVModul.Zellenmaterial
            Get
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property Laenge_mm As Decimal Implements Galnelio.Interface.Zeichnung.IPVModul.Laenge_mm
            Get
                Return 1700
            End Get
        End Property
        Public ReadOnly Property Breite_mm As Decimal Implements Galnelio.Interface.Zeichnung.IPVModul.Breite_mm
            Get
                Return 1000
            End Get
        End Property
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function
        Public Sub ReadXml(reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        End Sub
        Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        End Sub
    End Class

    Private Shared Function DachMitModul(ByVal fenster As Form) As UserRoofComplete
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
        dach.UpdateModul(New Modul1000x1700(), False)
        Return dach
    End Function

    ' The chosen module gives the drawing its sizes: portrait 1000 wide x 1700 high, landscape
    ' the other way round; with no mounting system the program leaves them as they are.
    <Fact>
    Public Sub Modulwahl_SetztDarstellungsgroessen()
        Using fenster As New Form()
            Dim dach As UserRoofComplete = DachMitModul(fenster)
            Assert.Equal(New Size(1000, 1700), dach.ModulSizeEffektiv_mm(True))
            Assert.Equal(New Size(1700, 1000), dach.ModulSizeEffektiv_mm(False))
        End Using
    End Sub

End Class
