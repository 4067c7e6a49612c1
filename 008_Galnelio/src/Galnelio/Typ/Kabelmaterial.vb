Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Typ

    ''' <summary>
    ''' Leitermaterial eines Kabels mit seiner elektrischen Leitfähigkeit (Kappa bei 20 °C). Zwei
    ''' Instanzen sind gleich, wenn ihr Textschlüssel gleich ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class Kabelmaterial
        Implements IXmlSerializable

        Public Shared KUPFER As New Kabelmaterial("KUPFER", 56D)
        Public Shared ALUMINIUM As New Kabelmaterial("ALUMINIUM", 35D)

        Private m_TextKey As String
        Private m_Kappa_m_pro_ohm_qmm As Decimal

        Public Sub New()
            m_TextKey = String.Empty
        End Sub

        Protected Sub New(ByVal p_TextKey As String, ByVal p_Kappa_m_pro_ohm_qmm As Decimal)
            m_TextKey = p_TextKey
            m_Kappa_m_pro_ohm_qmm = p_Kappa_m_pro_ohm_qmm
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
        ''' Elektrische Leitfähigkeit in m/(Ohm·mm²).
        ''' </summary>
        Public ReadOnly Property Kappa_m_pro_ohm_qmm() As Decimal
            Get
                Return m_Kappa_m_pro_ohm_qmm
            End Get
        End Property

        Public Shared Function getKabelmaterialien() As Kabelmaterial()
            Return New Kabelmaterial() {KUPFER, ALUMINIUM}
        End Function

        Public Function Copy() As Kabelmaterial
            Return New Kabelmaterial(m_TextKey, m_Kappa_m_pro_ohm_qmm)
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
        ''' Betritt das Element; der Aufrufer (ACAnschlussPlan.Item) liest den TextKey darin selbst
        ''' und setzt die passende gemeinsame Instanz.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As XmlReader) Implements IXmlSerializable.ReadXml
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            reader.ReadStartElement(reader.LocalName)
            reader.MoveToContent()
        End Sub

        Public Sub WriteXml(ByVal writer As XmlWriter) Implements IXmlSerializable.WriteXml
            writer.WriteElementString("TextKey", m_TextKey)
        End Sub

    End Class

End Namespace
