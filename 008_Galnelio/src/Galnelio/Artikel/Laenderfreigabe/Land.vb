' Represents one country by an ID and a display name, which change after construction only when
' ReadXml fills them. Equality and hash code rest on the ID alone, so two entries with the same ID
' and different names count as the same country in list lookups. WriteXml writes ID and Name as
' child elements, and ReadXml reads them back from inside the element the reader stands on, as
' Laenderfreigabe does for its Freigegeben and Gesperrt entries.
Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Artikel.Laenderfreigabe

    ''' <summary>
    ''' Ein Land der Länderfreigabe: Kennung (Kontinent und Land der Standortliste) und Name.
    ''' Zwei Länder sind gleich, wenn ihre Kennungen gleich sind.
    ''' </summary>
    Public Class Land
        Implements IXmlSerializable

        Private m_ID As String
        Private m_Name As String

        Public Sub New()
            Me.New(String.Empty, String.Empty)
        End Sub

        Public Sub New(ByVal p_ID As String, ByVal p_Name As String)
            m_ID = p_ID
            m_Name = p_Name
        End Sub

        Public ReadOnly Property ID As String
            Get
                Return m_ID
            End Get
        End Property

        Public ReadOnly Property Name As String
            Get
                Return m_Name
            End Get
        End Property

        Public Overrides Function ToString() As String
            ' Returns the name, so a text display of the country shows its name, not its ID.
            Return m_Name
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim other As Land = TryCast(obj, Land)
            If other Is Nothing Then Return False
            ' String.Equals compares ordinally and case-sensitively, and two Nothing IDs count as
            ' equal.
            Return String.Equals(m_ID, other.m_ID)
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' Nothing yields 0, in line with Equals treating two Nothing IDs as equal.
            If m_ID Is Nothing Then Return 0
            Return m_ID.GetHashCode()
        End Function

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            ' An empty element keeps the current ID and name.
            If reader.IsEmptyElement Then
                reader.Read()
                Return
            End If
            Dim rootElement As String = reader.LocalName
            reader.ReadStartElement()
            Do Until reader.NodeType = XmlNodeType.EndElement AndAlso reader.LocalName = rootElement
                If reader.NodeType = XmlNodeType.Element Then
                    Select Case reader.LocalName
                        Case "ID"
                            ' Only the fields whose elements appear are changed; a missing ID or
                            ' Name keeps its previous value, String.Empty for a new Land.
                            m_ID = reader.ReadElementString()
                        Case "Name"
                            m_Name = reader.ReadElementString()
                        Case Else
                            reader.Skip()
                    End Select
                ElseIf Not reader.Read() Then
                    Return
                End If
            Loop
            reader.ReadEndElement()
        End Sub

        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            writer.WriteElementString("ID", m_ID)
            writer.WriteElementString("Name", m_Name)
        End Sub

    End Class

End Namespace
