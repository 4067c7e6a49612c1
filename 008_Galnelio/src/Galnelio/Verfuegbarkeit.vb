' Holds an article's availability, made up of its number, an availability flag and an integer
' MinLL, and gives it custom XML serialization. ReadXml accepts the three child elements in any
' order and skips unknown ones. WriteXml emits them in a fixed order. The Copy methods build a new
' instance from the same three values.
Imports System.Xml
Imports System.Xml.Serialization


Namespace Galnelio
    Partial Public Class Verfuegbarkeit
        Implements IXmlSerializable
        ''' <summary>
        ''' These defaults remain when ReadXml meets an empty element or a child element is absent.
        ''' </summary>
        Public Sub New()
            m_Artikelnummer = String.Empty
            m_MinLL = 0
            m_Verfuegbar = False
        End Sub

        Public Sub ReadXml(reader As XmlReader) Implements IXmlSerializable.ReadXml
            Dim content As String
            Dim root As String
            ' Stays -1 until the root start tag is reached, so the recovery in the Catch block
            ' runs only once there is an element to skip to the end of.
            Dim depth As Integer = -1
            Try
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                    Exit Sub
                End If
                root = reader.LocalName
                depth = reader.Depth
                'Wird der anfänglich gefundene Tag übersprungen ?
                reader.ReadStartElement(root)
                ' Ends on the root's own end tag. Text, whitespace and other non-element nodes are
                ' stepped over by Read, and end of input leaves the sub without reading an end
                ' tag.
                Do Until (reader.LocalName = root And reader.NodeType = XmlNodeType.EndElement)

                    If reader.NodeType = XmlNodeType.Element Then
                        content = reader.LocalName
                        Select Case content

                            Case Is = XML.Verfuegbarkeit.CT_ARTIKELNUMMER
                                m_Artikelnummer = reader.ReadElementString()

                            Case Is = XML.Verfuegbarkeit.CT_VERFUEGBAR
                                ' CBool accepts the "True"/"False" text that WriteXml produces;
                                ' text that cannot be converted throws and jumps to the Catch
                                ' block.
                                m_Verfuegbar = CBool(reader.ReadElementString())

                            Case Is = XML.Verfuegbarkeit.CT_MIN_LL
                                m_MinLL = CInt(reader.ReadElementString())

                            Case Else
                                ' Unknown elements are read and discarded so that they do not stop
                                ' parsing.
                                reader.ReadElementString()

                        End Select
                    Else
                        If Not reader.Read() Then Exit Sub
                    End If

                Loop
                reader.ReadEndElement()
            Catch ex As Exception
                Console.WriteLine("problems with  module File reading: " & ex.Message & vbCrLf & ex.StackTrace)
                ' The rest of the element is stepped over so that reading goes on after its end tag.
                If depth >= 0 AndAlso reader.ReadState = ReadState.Interactive Then
                    Do While reader.Depth > depth AndAlso reader.Read()
                    Loop
                    ' Consumes the root end tag so the reader ends up just past this element.
                    If reader.Depth = depth AndAlso reader.NodeType = XmlNodeType.EndElement Then reader.ReadEndElement()
                End If
            End Try
        End Sub

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema

            ' No schema is supplied, which IXmlSerializable allows.
            Return Nothing
        End Function

        ''' <summary>
        ''' Writes only the child elements, since the enclosing element is written by the
        ''' serializer. CStr on the Boolean gives "True" or "False", which ReadXml reads back with
        ''' CBool.
        ''' </summary>
        Public Sub WriteXml(writer As XmlWriter) Implements IXmlSerializable.WriteXml
            If (True) Then
                writer.WriteElementString(XML.Verfuegbarkeit.CT_ARTIKELNUMMER, m_Artikelnummer)
            End If

            writer.WriteElementString(XML.Verfuegbarkeit.CT_VERFUEGBAR, CStr(m_Verfuegbar))
            writer.WriteElementString(XML.Verfuegbarkeit.CT_MIN_LL, CStr(m_MinLL))
        End Sub


#Region "Properties"

        Private m_Artikelnummer As String
        Public Property Artikelnummer() As String
            Get
                Return m_Artikelnummer
            End Get
            Set(value As String)
                m_Artikelnummer = value
            End Set
        End Property

        Private m_MinLL As Integer
        Public Property MinLL() As Integer
            Get
                Return m_MinLL
            End Get
            Set(value As Integer)
                m_MinLL = value
            End Set
        End Property

        Private m_Verfuegbar As Boolean
        Public Property Verfuegbar() As Boolean
            Get
                Return m_Verfuegbar
            End Get
            Set(value As Boolean)
                m_Verfuegbar = value
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Copies the argument, not the instance it is called on.
        ''' </summary>
        Public Function Copy(p_toCopy As Verfuegbarkeit) As Verfuegbarkeit
            Return New Verfuegbarkeit(p_toCopy.Artikelnummer, p_toCopy.Verfuegbar, p_toCopy.MinLL)
        End Function

        Public Function Copy() As Verfuegbarkeit
            Return New Verfuegbarkeit(m_Artikelnummer, m_Verfuegbar, m_MinLL)
        End Function

    End Class
End Namespace
