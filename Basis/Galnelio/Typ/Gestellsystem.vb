Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Typ

    ''' <summary>
    ''' Art eines Gestellsystems; die Hersteller leiten ihre eigenen Arten davon ab. Zwei Werte sind gleich, wenn ihre Textschlüssel gleich sind.
    ''' </summary>
    Public Class Gestellsystem
        Implements IXmlSerializable, ICloneable

        Private m_TextKey As String

        Public Shared EinlagigesKlemmsystem As Gestellsystem
        Public Shared ZweilagigesKlemmsystem As Gestellsystem
        Public Shared Einlegesystem As Gestellsystem
        Public Shared AufstaenderungWinkel As Gestellsystem

        Shared Sub New()
            EinlagigesKlemmsystem = New Gestellsystem("Gestellsystem.EinlagigesKlemmsystem")
            ZweilagigesKlemmsystem = New Gestellsystem("Gestellsystem.ZweilagigesKlemmsystem")
            Einlegesystem = New Gestellsystem("Gestellsystem.Einlegesystem")
            AufstaenderungWinkel = New Gestellsystem("Gestellsystem.AufstaenderungWinkel")
        End Sub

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

        Public Overridable Function Clone() As Object Implements ICloneable.Clone
            Return New Gestellsystem(m_TextKey)
        End Function

        Public Overloads Function Equals(ByVal p_obj As Gestellsystem) As Boolean
            Return Gestellsystem.Equals(Me, p_obj)
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            Return Gestellsystem.Equals(Me, TryCast(p_obj, Gestellsystem))
        End Function

        Public Overloads Shared Function Equals(ByVal p_objA As Gestellsystem, ByVal p_objB As Gestellsystem) As Boolean
            If p_objA Is Nothing Then Return p_objB Is Nothing
            If p_objB Is Nothing Then Return False
            Return p_objA.m_TextKey = p_objB.m_TextKey
        End Function

        Public Overrides Function GetHashCode() As Integer
            If m_TextKey Is Nothing Then Return 0
            Return m_TextKey.GetHashCode()
        End Function

        Public Shared Operator =(ByVal p_objA As Gestellsystem, ByVal p_objB As Gestellsystem) As Boolean
            Return Gestellsystem.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Gestellsystem, ByVal p_objB As Gestellsystem) As Boolean
            Return Not Gestellsystem.Equals(p_objA, p_objB)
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
