' Base class for values that are identified by a text key. Equality and the hash depend only on
' the exact runtime type and the key. ToString shows the key's text in the current language
' through Sprache.getText, and the XML form keeps the key in a single child element named TextKey.
' Clone, ReadXml and WriteXml are overridable, and overrides of the XML methods have to stay
' matched.
Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Typ

    ''' <summary>
    ''' Basis der Typen, deren Werte über einen Textschlüssel unterschieden werden. Zwei Werte sind
    ''' gleich, wenn sie vom selben Typ sind und denselben Textschlüssel haben.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")> _
    Public Class Base
        Implements IXmlSerializable, ICloneable

        ''' <summary>
        ''' The parameterless constructor starts this as the empty string. The other constructor and
        ''' the setter accept Nothing, which Equals and GetHashCode both handle.
        ''' </summary>
        Private m_TextKey As String

        Public Sub New()
            m_TextKey = String.Empty
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            m_TextKey = p_TextKey
        End Sub

        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                m_TextKey = value
            End Set
        End Property

        ''' <summary>
        ''' Copies the key reference. Fields added by derived classes are copied shallowly as well.
        ''' </summary>
        Public Overridable Function Clone() As Object Implements ICloneable.Clone
            Return Me.MemberwiseClone()
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            Return Base.Equals(Me, p_obj)
        End Function

        ''' <summary>
        ''' Werte, die keine Base sind (z. B. Aufzählungen), werden mit Object.Equals verglichen.
        ''' </summary>
        Public Overloads Shared Function Equals(ByVal p_objA As Object, ByVal p_objB As Object) As Boolean
            If p_objA Is p_objB Then Return True
            If p_objA Is Nothing OrElse p_objB Is Nothing Then Return False
            If Not TypeOf p_objA Is Base OrElse Not TypeOf p_objB Is Base Then Return Object.Equals(p_objA, p_objB)
            ' Requires an exact type match, so two different subclasses that both have the key "A"
            ' are unequal, and so is a subclass compared with a plain Base.
            If Not p_objA.GetType().Equals(p_objB.GetType()) Then Return False
            Return CType(p_objA, Base).m_TextKey = CType(p_objB, Base).m_TextKey
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' A Nothing key gives 0, so two Bases with Nothing keys, which Equals treats as equal,
            ' share a hash.
            If m_TextKey Is Nothing Then Return 0
            Return m_TextKey.GetHashCode()
        End Function

        Public Shared Operator =(ByVal p_objA As Base, ByVal p_objB As Base) As Boolean
            Return Base.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Base, ByVal p_objB As Base) As Boolean
            Return Not Base.Equals(p_objA, p_objB)
        End Operator

        Public Overrides Function ToString() As String
            ' Sprache.getText returns the text stored for the key, the key itself when no text is
            ' stored, and "" for a Nothing key.
            Return Galnelio.Sprache.Sprache.getText(m_TextKey)
        End Function

        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IXmlSerializable.GetSchema
            Return Nothing
        End Function

        ''' <summary>
        ''' Liest das Element TextKey; andere Kindelemente werden übersprungen.
        ''' </summary>
        Public Overridable Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            ' An empty element such as <X/> holds no TextKey. It is consumed, and the key keeps
            ' whatever value it had before.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            Dim l_element_name As String = reader.LocalName
            reader.ReadStartElement(l_element_name)
            ' Loops until the end tag of the element that ReadXml started on. ReadElementString
            ' and Skip each move past a whole child element, so only other nodes, such as
            ' whitespace, need Read.
            Do Until reader.LocalName = l_element_name And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType = XmlNodeType.Element Then
                    If reader.LocalName = "TextKey" Then
                        m_TextKey = reader.ReadElementString()
                    Else
                        reader.Skip()
                    End If
                ElseIf Not reader.Read() Then
                    ' Read returns False at the end of the input, and the method stops there
                    ' without calling ReadEndElement.
                    Return
                End If
            Loop
            reader.ReadEndElement()
        End Sub

        Public Overridable Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            ' A Nothing key is written as an empty <TextKey /> element, which ReadXml reads back
            ' as "".
            writer.WriteElementString("TextKey", m_TextKey)
        End Sub

    End Class

End Namespace
