Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Typ

    ''' <summary>
    ''' Ja/Nein-Unit mit Textschlüssel. Zwei Instanzen sind gleich, wenn ihr Textschlüssel
    ''' gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class Unit
        Implements IXmlSerializable

        Public Shared STUECK As New Unit("Unit_STUECK")
        Public Shared STANGE As New Unit("Unit_STANGE")
        Public Shared QUADRATMETER As New Unit("Unit_QUADRATMETER")
        Public Shared METER_KEINE_NKST As New Unit("Unit_METER_KEINE_NKST")
        Public Shared METER_EINE_NKST As New Unit("Unit_METER_EINE_NKST")
        Public Shared METER_ZWEI_NKST As New Unit("Unit_METER_ZWEI_NKST")
        Public Shared METER_DREI_NKST As New Unit("Unit_METER_DREI_NKST")
        Public Shared MILLIMETER_DREI_NKST As New Unit("Unit_MILLIMETER_DREI_NKST")
        Public Shared ZENTIMETER_DREI_NKST As New Unit("Unit_ZENTIMETER_DREI_NKST")
        Public Shared KILOMETER_DREI_NKST As New Unit("Unit_KILOMETER_DREI_NKST")
        Public Shared INCH_DREI_NKST As New Unit("Unit_INCH_DREI_NKST")
        Public Shared FOOT_DREI_NKST As New Unit("Unit_FOOT_DREI_NKST")
        Public Shared YARD_DREI_NKST As New Unit("Unit_YARD_DREI_NKST")
        Public Shared MEILE_DREI_NKST As New Unit("Unit_MEILE_DREI_NKST")
        Public Shared KILOGRAMM_ZWEI_NKST As New Unit("Unit_KILOGRAMM_ZWEI_NKST")
        Public Shared mm As New Unit("Unit_mm")
        Public Shared cm As New Unit("Unit_cm")
        Public Shared m As New Unit("Unit_m")
        Public Shared g As New Unit("Unit_g")
        Public Shared kg As New Unit("Unit_kg")
        Public Shared t As New Unit("Unit_t")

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

        Public Function Copy() As Unit
            Return New Unit(m_TextKey)
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            Return Unit.Equals(Me, TryCast(p_obj, Unit))
        End Function

        Public Overloads Shared Function Equals(ByVal objA As Unit, ByVal objB As Unit) As Boolean
            If objA Is objB Then Return True
            If objA Is Nothing OrElse objB Is Nothing Then Return False
            Return objA.m_TextKey = objB.m_TextKey
        End Function

        Public Overrides Function GetHashCode() As Integer
            If m_TextKey Is Nothing Then Return 0
            Return m_TextKey.GetHashCode()
        End Function

        Public Shared Operator =(ByVal p_objA As Unit, ByVal p_objB As Unit) As Boolean
            Return Unit.Equals(p_objA, p_objB)
        End Operator

        Public Shared Operator <>(ByVal p_objA As Unit, ByVal p_objB As Unit) As Boolean
            Return Not Unit.Equals(p_objA, p_objB)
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
