Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Typ

    ''' <summary>
    ''' Ja/Nein-Kabelmaterial mit Textschlüssel. Zwei Instanzen sind gleich, wenn ihr Textschlüssel
    ''' gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class Kabelmaterial
        Implements IXmlSerializable

        Public Shared KUPFER As New Kabelmaterial("Kabelmaterial_KUPFER")
        Public Shared ALUMINIUM As New Kabelmaterial("Kabelmaterial_ALUMINIUM")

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
        ''' Elektrische Leitfähigkeit des Leitermaterials bei 20 °C in m/(Ohm·mm²): Kupfer 56,
        ''' Aluminium 35, ein unbekanntes Material 0.
        ''' </summary>
        Public ReadOnly Property Kappa_m_pro_ohm_qmm() As Decimal
            Get
                If m_TextKey = KUPFER.m_TextKey Then Return 56D
                If m_TextKey = ALUMINIUM.m_TextKey Then Return 35D
                Return 0D
            End Get
        End Property

        Public Function Copy() As Kabelmaterial
            Return New Kabelmaterial(m_TextKey)
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            Return Kabelmaterial.Equals(Me, TryCast(p_obj, Kabelmaterial))
        End Function

        Public Overloads Shared Function Equals(ByVal objA As Kabelmaterial, ByVal objB As Kabelmaterial) As Boolean
            If objA Is objB Then Return True
            If objA Is Nothing OrElse objB Is Nothing Then Return False
            Return objA.m_TextKey = objB.m_TextKey
        End Function

        Public Overrides Function GetHashCode() As Integer
            If m_TextKey Is Nothing Then Return 0
            Return m_TextKey.GetHashCode()
        End Function

        Public Shared Operator =(ByVal p_objA As Kabelmaterial, ByVal p_objB As Kabelmaterial) As Boolean
            Return Kabelmaterial.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Kabelmaterial, ByVal p_objB As Kabelmaterial) As Boolean
            Return Not Kabelmaterial.Equals(p_objA, p_objB)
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
