Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Typ

    ''' <summary>
    ''' Die Tragkonstruktion unter der Dachhaut (Sparren, Pfetten ...). Zwei Instanzen sind gleich, wenn ihr Textschlüssel gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class Dachkonstruktion
        Implements IXmlSerializable, ICloneable

        Public Shared UNBEKANNT As Dachkonstruktion
        Public Shared SPARRENDACH As Dachkonstruktion
        Public Shared PFETTENDACH As Dachkonstruktion
        Public Shared BETONDACH As Dachkonstruktion
        Public Shared BLECHDACH As Dachkonstruktion
        Public Shared DACHELEMENTE As Dachkonstruktion
        Public Shared DACHKONSTRUKTION_QUERLATTUNG As Dachkonstruktion
        Public Shared DACHKONSTRUKTION_MITTELQUERLATTUNG As Dachkonstruktion

        Private m_TextKey As String

        Public Sub New()
            m_TextKey = String.Empty
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            m_TextKey = p_TextKey
        End Sub

        Shared Sub New()
            UNBEKANNT = New Dachkonstruktion("Dachkonstruktion_Unbekannt")
            SPARRENDACH = New Dachkonstruktion("Dachkonstruktion_Sparrendach")
            PFETTENDACH = New Dachkonstruktion("Dachkonstruktion_Pfettendach")
            BETONDACH = New Dachkonstruktion("Dachkonstruktion_Betondach")
            BLECHDACH = New Dachkonstruktion("Dachkonstruktion_Blechdach")
            DACHELEMENTE = New Dachkonstruktion("Dachkonstruktion_Dachelemente")
            DACHKONSTRUKTION_QUERLATTUNG = New Dachkonstruktion("Dachkonstruktion_Dachkonstruktion_querlattung")
            DACHKONSTRUKTION_MITTELQUERLATTUNG = New Dachkonstruktion("Dachkonstruktion_Dachkonstruktion_mittelquerlattung")
        End Sub

        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                m_TextKey = value
            End Set
        End Property

        Public Overridable Function Clone() As Object Implements ICloneable.Clone
            Return New Dachkonstruktion(m_TextKey)
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            Return Dachkonstruktion.Equals(Me, p_obj)
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            If p_objA Is p_objB Then Return True
            If p_objA Is Nothing OrElse p_objB Is Nothing Then Return False
            If Not TypeOf p_objA Is Dachkonstruktion OrElse Not TypeOf p_objB Is Dachkonstruktion Then Return False
            Return CType(p_objA, Dachkonstruktion).m_TextKey = CType(p_objB, Dachkonstruktion).m_TextKey
        End Function

        Public Overrides Function GetHashCode() As Integer
            If m_TextKey Is Nothing Then Return 0
            Return m_TextKey.GetHashCode()
        End Function

        Public Shared Operator =(ByVal p_objA As Dachkonstruktion, ByVal p_objB As Dachkonstruktion) As Boolean
            Return Dachkonstruktion.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Dachkonstruktion, ByVal p_objB As Dachkonstruktion) As Boolean
            Return Not Dachkonstruktion.Equals(p_objA, p_objB)
        End Operator

        Public Overrides Function ToString() As String
            Return Galnelio.Sprache.Sprache.getText(m_TextKey)
        End Function

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Liest das Element TextKey; andere Kindelemente werden übersprungen.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            Dim l_element_name As String = reader.LocalName
            reader.ReadStartElement(l_element_name)
            Do Until reader.LocalName = l_element_name And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType = XmlNodeType.Element Then
                    If reader.LocalName = "TextKey" Then
                        m_TextKey = reader.ReadElementString()
                    Else
                        reader.Skip()
                    End If
                ElseIf Not reader.Read() Then
                    Return
                End If
            Loop
            reader.ReadEndElement()
        End Sub

        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            writer.WriteElementString("TextKey", m_TextKey)
        End Sub

    End Class

End Namespace
