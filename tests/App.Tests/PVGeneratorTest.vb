Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

Public Class PVGeneratorTest

    ''' <summary>Ein Modul der Datenbank, wie es die Dachzeichnung sieht.</summary>
    Private Class Modul
        Implements Galnelio.Interface.Zeichnung.IPVModul

        Private ReadOnly m_Breite_mm As Decimal
        Private ReadOnly m_Laenge_mm As Decimal

        Public Sub New(ByVal p_Breite_mm As Decimal, ByVal p_Laenge_mm As Decimal)
            m_Breite_mm = p_Breite_mm
            m_Laenge_mm = p_Laenge_mm
        End Sub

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
                Return m_Laenge_mm
            End Get
        End Property
        Public ReadOnly Property Breite_mm As Decimal Implements Galnelio.Interface.Zeichnung.IPVModul.Breite_mm
            Get
                Return m_Breite_mm
            End Get
        End Property
        Public ReadOnly Property Hersteller As String Implements Galnelio.Interface.Zeichnung.IPVModul.Hersteller
            Get
                Return ""
            End Get
        End Property
        Public ReadOnly Property Typ As String Implements Galnelio.Interface.Zeichnung.IPVModul.Typ
            Get
                Return ""
            End Get
        End Property
        Public Function getName() As String Implements Galnelio.Interface.Zeichnung.IPVModul.getName
            Return ""
        End Function
        Public ReadOnly Property leistung As Decimal Implements Galnelio.Interface.Zeichnung.IPVModul.leistung, Galnelio.Interface.Zeichnung.IPVModul.Peak
            Get
                Return 0
            End Get
        End Property
        Public ReadOnly Property Length As Decimal Implements Galnelio.Interface.Zeichnung.IPVModul.Length
            Get
                Return m_Laenge_mm
            End Get
        End Property
        Public ReadOnly Property Width As Decimal Implements Galnelio.Interface.Zeichnung.IPVModul.Width
            Get
                Return m_Breite_mm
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

    Private Shared Function DachMitModul(ByVal fenster As Form, ByVal breite_mm As Single, ByVal hoehe_mm As Single, ByVal modul As Modul) As UserRoofComplete
        Dim dach As New UserRoofComplete()
        fenster.Controls.Add(dach)
        Dim daten As New Dachzeichnung()
        daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
            New RoofPoint(0, "", New PointF(0, 0)),
            New RoofPoint(1, "", New PointF(breite_mm, 0)),
            New RoofPoint(2, "", New PointF(breite_mm, hoehe_mm)),
            New RoofPoint(3, "", New PointF(0, hoehe_mm))}
        dach.setDaten(daten)
        dach.importDatenAusDatenDachzeichnung(daten)
        dach.UpdateModul(modul, False)
        Return dach
    End Function

    ' The chosen module gives the drawing its sizes: portrait 1000 wide x 1700 high, landscape
    ' the other way round; with no mounting system the program leaves them as they are.
    <Fact>
    Public Sub Modulwahl_SetztDarstellungsgroessen()
        Using fenster As New Form()
            Dim dach As UserRoofComplete = DachMitModul(fenster, 10000, 6000, New Modul(1000, 1700))
            Assert.Equal(New Size(1000, 1700), dach.ModulSizeEffektiv_mm(True))
            Assert.Equal(New Size(1700, 1000), dach.ModulSizeEffektiv_mm(False))
        End Using
    End Sub

    ' Mono's GDI+ turns a path region into a bitmap of at most 262144 bytes, so the roof is kept
    ' small: 1800 mm x 1100 mm, modules 400 x 600 mm (portrait), no gap (no mounting system).
    ' A block of 5 columns x 2 rows set from the lower left corner: the first row lies 150 mm
    ' (the 15 cm bottom margin) above the eaves, 350..950 mm from the top; a second row would
    ' start 250 mm above the roof. Columns at 0, 400, 800, 1200 mm fit, the fifth (1600..2000 mm)
    ' passes the 1800 mm edge: 4 modules.
    <Fact>
    Public Sub ModulfeldAb_ZahlDerModuleAufDemDach()
        Using fenster As New Form()
            Dim dach As UserRoofComplete = DachMitModul(fenster, 1800, 1100, New Modul(400, 600))
            Dim gesetzt As Integer = CInt(dach.RoofElemente.AddModulAb(0, 110, 5, 2, True, -1, True))
            Assert.Equal(4, gesetzt)
        End Using
    End Sub

End Class
