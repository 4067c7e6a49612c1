' Represents a roof beam as a PVObject that keeps a size and a top position in centimetres, and
' round-trips its ID and TopInCM through XML. WriteXml emits the two child elements that ReadXml
' looks for by name, so both methods must change together.
Imports System.Xml

Namespace Galnelio.Dachzeichnung
Public Class Roofbeam
    Inherits PVObject
    Implements Xml.Serialization.IXmlSerializable

#Region "new Variables"
    Private m_Size As Single
    Private m_Clicked As Boolean
    Private newLocation As Point
    Private oldlocation As Point
    Private newMouseLocation As Point
    Private oldMouselocation As Point
    Private menuitemMouselocation As Point
    Private idOben As Integer
    Private idUnten As Integer
    Public TopInCM As Single

#End Region

#Region "xml"

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements Xml.Serialization.IXmlSerializable.GetSchema

        ' Returning Nothing follows the usual IXmlSerializable pattern where no schema is
        ' supplied.
        Return Nothing

    End Function

    Public Sub ReadXml(reader As System.Xml.XmlReader) Implements Xml.Serialization.IXmlSerializable.ReadXml
        Dim elementName As String
        Dim cachestr As String
        Try
            ' An empty wrapper element is consumed and left, so the fields keep their current
            ' values.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            elementName = reader.LocalName
            reader.ReadStartElement(elementName)
            With reader
                ' Reads child nodes until the end tag whose name matches the opening tag, so
                ' unknown children are skipped and do not end the loop early.
                Do While (Not (.LocalName = elementName And .NodeType = Xml.XmlNodeType.EndElement))
                    If .NodeType = Xml.XmlNodeType.Element Then                                                      ' Element = Start-Tag
                        cachestr = .LocalName
                        Select Case cachestr
                            Case "ID"
                                ID = XmlConvert.ToInt32(reader.ReadElementString())
                            Case "TopInCM"
                                TopInCM = XmlConvert.ToSingle(reader.ReadElementString())
                            Case Else
                                reader.ReadElementString()
                        End Select
                    Else
                        ' Non-element nodes such as whitespace are stepped over; at end of stream
                        ' the method returns without reading the end tag.
                        If Not reader.Read() Then Return
                    End If
                Loop

                reader.ReadEndElement()
            End With
        Catch ex As Exception
            ' Errors are only logged, so fields read before the failure stay set.
            Console.WriteLine("Reading XML-data failed: " + ex.Message + vbCrLf + ex.StackTrace)
        End Try
    End Sub
    Public Sub WriteXml(writer As System.Xml.XmlWriter) Implements Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteElementString("ID", XmlConvert.ToString(ID))
        writer.WriteElementString("TopInCM", XmlConvert.ToString(TopInCM))
    End Sub
#End Region

    Protected Sub InitializeComponent()

    End Sub

    Property PfetteSize As Single
        Get
            Return m_Size
        End Get
        Set(value As Single)
            m_Size = value
            ' CInt rounds to the nearest integer with ties to even, so 2.5 gives Height 2 and 3.7
            ' gives 4.
            Height = CInt(value)
        End Set
    End Property

    Private m_Shiftflag As Boolean

End Class
End Namespace
