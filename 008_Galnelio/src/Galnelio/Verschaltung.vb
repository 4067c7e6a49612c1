' Reads and writes a wiring configuration as XML through IXmlSerializable: a set of component
' objects (module, inverter, cabling, distributor, disconnector, reducer, Y-connector and adapter
' stages, terminal list) plus yield and power-factor figures. ReadXml walks the children of the
' wrapper element, matches each by name, creates a fresh component and hands the reader to that
' component's own ReadXml. WriteXml writes the leading scalars, then each component that is not
' Nothing inside a named element, then the trailing scalars. The element names in both methods
' must stay in step, because reading finds parts only by these names.
Option Strict Off

Imports System.Xml.Serialization

Imports Galnelio.Interface.Strangverschaltung

Imports Galnelio.Artikel
Imports Galnelio.Stufe
Imports Datentypen

Namespace Galnelio
Partial Public Class Verschaltung
    Implements IXmlSerializable, IVerschaltung

#Region "Declarations"

    ''' <summary>
    ''' Nothing means the part is absent: WriteXml omits it, and ReadXml leaves the field untouched
    ''' when no matching element appears, so earlier values survive a read.
    ''' </summary>
    Private m_arrAnschlussklemmen As Anschlussklemmenliste = Nothing
    Private m_PVModul As PVModul = Nothing
    Private m_Wechselrichter As Global.PVscout.Artikel.Wechselrichter = Nothing
    Private m_Verkabelung As Verkabelung = Nothing

    Private m_YSteckerStufe As YStecker = Nothing
    Private m_ModulverteilerStufe1 As Stufe.Modulverteiler = Nothing
    Private m_ModulverteilerStufe2 As Stufe.Modulverteiler = Nothing
    Private m_AdapterStufe As Adapter = Nothing
    Private m_DCFreischalterStufe As Stufe.Freischalter = Nothing
    Private m_Reduzierungskasten As Reduzierer = Nothing

    Private m_LeistungsfaktorCosPhi_absolut As Decimal
    Private m_CosPhiWarnung As Boolean

    ''' <summary>
    ''' Starts at 100, and the constructor sets it to 100 again through the property.
    ''' </summary>
    Private m_Abriegelung_Wechselrichter_Prozent As Double = 100
    Private m_EinspeisemgmZusatzartikel As Artikel.Artikel

    ''' <summary>
    ''' Serialized with CStr and read back with CDec, and both follow the current culture's number
    ''' format, so a file must be read under the same decimal separator it was written with.
    ''' </summary>
    Public EnergieErtragUndedaempft As Decimal = 0
    Public EnergieErtragGedaempft As Decimal = 0
    ''' <summary>
    ''' Private, yet still written and read by the XML methods.
    ''' </summary>
    Private SolarLeistung As Decimal = 0
    Public PerformanceRatio_prozent As Decimal = 0
#End Region

#Region "Standard Constructor"

    ''' <summary>
    ''' Defaults are assigned through the properties rather than the fields, so any logic in those
    ''' setters runs for a new object too.
    ''' </summary>
    Public Sub New()
        Leistungsfaktor_CosPhi_absolut = 1D
        Abriegelung_Wechselrichter_Prozent = 100
    End Sub
#End Region

#Region "IXmlSerializable"
    ''' <summary>
    ''' Returning Nothing is the value IXmlSerializable allows when no schema is supplied.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Expects the reader on the wrapper's start element and leaves it just past the matching end
    ''' element, so the caller can go on to the next sibling.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        Dim wrapperElementName As String
        Dim subTree As String
        Try
            ' A self-closing wrapper has no children: consume it and return with every field at
            ' its current value.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Exit Sub
            End If
            ' The wrapper's name is kept so the loop stops at its own end tag and not at the end
            ' tag of a nested element.
            wrapperElementName = reader.Name
            reader.ReadStartElement(wrapperElementName)
            Do Until reader.Name = wrapperElementName And reader.NodeType = System.Xml.XmlNodeType.EndElement
                ' Every element branch must consume its whole element, whether by
                ' ReadElementString, a component's ReadXml or Skip. If it did not, the loop would
                ' meet the same element again and never end.
                If reader.NodeType = System.Xml.XmlNodeType.Element Then
                    subTree = reader.Name
                    Select Case subTree
                        Case ""
                            EnergieErtragUndedaempft = CDec(reader.ReadElementString())
                        Case ""
                            PerformanceRatio_prozent = CDec(reader.ReadElementString())
                        Case ""
                            SolarLeistung = CDec(reader.ReadElementString())
                        ' A new instance replaces any earlier one. The loop only advances if that
                        ' component's ReadXml moves the reader past its element.
                        Case "ModulverteilerStufe1"
                            m_ModulverteilerStufe1 = New Galnelio.Stufe.Modulverteiler
                            m_ModulverteilerStufe1.ReadXml(reader)
                        Case "ModulverteilerStufe2"
                            m_ModulverteilerStufe2 = New Galnelio.Stufe.Modulverteiler
                            m_ModulverteilerStufe2.ReadXml(reader)
                        Case "DCFreischalterStufe"
                            m_DCFreischalterStufe = New Galnelio.Stufe.Freischalter
                            m_DCFreischalterStufe.ReadXml(reader)
                        Case "PV_Modul"
                            m_PVModul = New PVModul
                            m_PVModul.ReadXml(reader)
                        Case "Reduzierungskasten"
                            m_Reduzierungskasten = New Reduzierer
                            m_Reduzierungskasten.ReadXml(reader)
                        Case "Verkabelung"
                            m_Verkabelung = New Verkabelung
                            m_Verkabelung.ReadXml(reader)
                        Case "Wechselrichter"
                            m_Wechselrichter = New Global.PVscout.Artikel.Wechselrichter
                            m_Wechselrichter.ReadXml(reader)
                        Case "YStecker"
                            m_YSteckerStufe = New YStecker
                            m_YSteckerStufe.ReadXml(reader)
                        Case "AdapterStufe"
                            m_AdapterStufe = New Adapter
                            m_AdapterStufe.ReadXml(reader)
                        Case "Anschlussklemmenliste"
                            m_arrAnschlussklemmen = New Anschlussklemmenliste
                            m_arrAnschlussklemmen.ReadXml(reader)
                        Case ""
                            reader.Skip()
                        Case ""
                            Leistungsfaktor_CosPhi_absolut = KonvertiereDecimal(reader.ReadElementString(), Decimal.Zero)
                        Case ""
                            CosPhiWarnung = KonvertiereBoolean(reader.ReadElementString(), False)
                        Case ""
                            Abriegelung_Wechselrichter_Prozent = KonvertiereDouble(reader.ReadElementString(), 0.0)
                        ' Unknown elements are skipped along with their content, so extra data in
                        ' the file does not stop the read.
                        Case Else
                            reader.Skip()
                    End Select
                Else
                    ' Whitespace, comments and text between elements are stepped over. When Read
                    ' returns False, input has ended and the method returns without reading an end
                    ' tag.
                    If Not reader.Read() Then Exit Sub
                End If
            Loop
            ' Consumes the wrapper's end tag, the counterpart of ReadStartElement above.
            reader.ReadEndElement()
        Catch ex As Exception
            ' Any failure is shown and then passed on, so the caller does not continue with a
            ' partly read object.
            MessageBox.Show("" & ex.Message & "" & ex.ToString)
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' Writes only the content: under IXmlSerializable the caller has already opened the wrapper
    ''' element and closes it afterwards.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
        writer.WriteElementString("", CStr(EnergieErtragUndedaempft))
        writer.WriteElementString("", CStr(PerformanceRatio_prozent))
        writer.WriteElementString("", CStr(SolarLeistung))

        ' Each component element's name matches a Case label in ReadXml; renaming it on one side
        ' only would make the part be skipped on read.
        If m_ModulverteilerStufe1 IsNot Nothing Then
            writer.WriteStartElement("ModulverteilerStufe1")
            m_ModulverteilerStufe1.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If m_ModulverteilerStufe2 IsNot Nothing Then
            writer.WriteStartElement("ModulverteilerStufe2")
            m_ModulverteilerStufe2.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If m_DCFreischalterStufe IsNot Nothing Then
            writer.WriteStartElement("DCFreischalterStufe")
            m_DCFreischalterStufe.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If m_PVModul IsNot Nothing Then
            writer.WriteStartElement("PV_Modul")
            m_PVModul.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If m_Reduzierungskasten IsNot Nothing Then
            writer.WriteStartElement("Reduzierungskasten")
            m_Reduzierungskasten.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If m_Verkabelung IsNot Nothing Then
            writer.WriteStartElement("Verkabelung")
            m_Verkabelung.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If m_Wechselrichter IsNot Nothing Then
            writer.WriteStartElement("Wechselrichter")
            m_Wechselrichter.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If m_YSteckerStufe IsNot Nothing Then
            writer.WriteStartElement("YStecker")
            m_YSteckerStufe.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If m_AdapterStufe IsNot Nothing Then
            writer.WriteStartElement("AdapterStufe")
            m_AdapterStufe.WriteXml(writer)
            writer.WriteEndElement()
        End If

        If m_arrAnschlussklemmen IsNot Nothing Then
            writer.WriteStartElement("Anschlussklemmenliste")
            m_arrAnschlussklemmen.WriteXml(writer)
            writer.WriteEndElement()
        End If

        ' CStr turns the Boolean into "True" or "False"; the Decimal and Double values follow the
        ' current culture, as above.
        writer.WriteElementString("", CStr(Leistungsfaktor_CosPhi_absolut))
        writer.WriteElementString("", CStr(CosPhiWarnung))
        writer.WriteElementString("", CStr(Abriegelung_Wechselrichter_Prozent))
    End Sub
#End Region

End Class
End Namespace
