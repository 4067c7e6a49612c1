' Models a unit of measure identified by a text key, carrying text keys for its short and long
' name and a number of decimal places. Each shared unit, built by the private constructor,
' registers itself in a registry that maps keys to units. Units built later from a bare key, by
' the public constructor or by ReadXml, copy the short key, long key and decimals from that
' registry. Equality and hashing follow the key, except that a blank key makes a unit equal only
' to itself.
Imports System.Xml
Imports System.Xml.Serialization

Namespace Galnelio.Typ

    ''' <summary>
    ''' Einheit eines Artikels oder eines Anzeigewertes mit Textschlüssel, Textschlüsseln für Kurz-
    ''' und Langtext und der Anzahl der Nachkommastellen. Zwei Instanzen sind gleich, wenn ihr
    ''' Textschlüssel gleich ist; eine leere Einheit (Trennlinie im Einheitenumrechner) ist nur sich
    ''' selbst gleich, so dass jede mit New Unit() angelegte Trennlinie ein eigener Eintrag ist.
    ''' </summary>
    <DebuggerDisplay("{TextKey}")>
    Public Class Unit
        Implements IXmlSerializable

        ' Die bekannten Einheiten nach Textschlüssel; eine gelesene Einheit übernimmt von hier
        ' Kurz-, Langtext und Nachkommastellen. Muss vor den Einheiten stehen.
        Private Shared ReadOnly s_Bekannte As New Dictionary(Of String, Unit)

        ''' <summary>
        ''' Shared field initializers run in textual order, so each of these runs the private
        ''' constructor after the registry exists. Declaring the registry below them would leave it
        ''' Nothing at this point.
        ''' </summary>
        Public Shared STUECK As New Unit("Unit_STUECK", "UNIT_STUECK_KURZ", "UNIT_STUECK_LANG", 0)
        Public Shared STANGE As New Unit("Unit_STANGE", "UNIT_STANGE_KURZ", "UNIT_STANGE_LANG", 0)
        Public Shared QUADRATMETER As New Unit("Unit_QUADRATMETER", "UNIT_QUADRATMETER_KURZ", "UNIT_QUADRATMETER_LANG", 2)
        Public Shared METER_KEINE_NKST As New Unit("Unit_METER_KEINE_NKST", "UNIT_METER_KURZ", "UNIT_METER_LANG", 0)
        ''' <summary>
        ''' The metre units share short and long text keys but differ in key and decimals, so
        ''' METER_EINE_NKST and METER_ZWEI_NKST show the same name yet are not equal.
        ''' </summary>
        Public Shared METER_EINE_NKST As New Unit("Unit_METER_EINE_NKST", "UNIT_METER_KURZ", "UNIT_METER_LANG", 1)
        Public Shared METER_ZWEI_NKST As New Unit("Unit_METER_ZWEI_NKST", "UNIT_METER_KURZ", "UNIT_METER_LANG", 2)
        Public Shared METER_DREI_NKST As New Unit("Unit_METER_DREI_NKST", "UNIT_METER_KURZ", "UNIT_METER_LANG", 3)
        Public Shared MILLIMETER_DREI_NKST As New Unit("Unit_MILLIMETER_DREI_NKST", "UNIT_MILLIMETER_KURZ", "UNIT_MILLIMETER_LANG", 3)
        Public Shared ZENTIMETER_DREI_NKST As New Unit("Unit_ZENTIMETER_DREI_NKST", "UNIT_ZENTIMETER_KURZ", "UNIT_ZENTIMETER_LANG", 3)
        Public Shared KILOMETER_DREI_NKST As New Unit("Unit_KILOMETER_DREI_NKST", "UNIT_KILOMETER_KURZ", "UNIT_KILOMETER_LANG", 3)
        Public Shared INCH_DREI_NKST As New Unit("Unit_INCH_DREI_NKST", "UNIT_INCH_KURZ", "UNIT_INCH_LANG", 3)
        Public Shared FOOT_DREI_NKST As New Unit("Unit_FOOT_DREI_NKST", "UNIT_FOOT_KURZ", "UNIT_FOOT_LANG", 3)
        Public Shared YARD_DREI_NKST As New Unit("Unit_YARD_DREI_NKST", "UNIT_YARD_KURZ", "UNIT_YARD_LANG", 3)
        Public Shared MEILE_DREI_NKST As New Unit("Unit_MEILE_DREI_NKST", "UNIT_MEILE_KURZ", "UNIT_MEILE_LANG", 3)
        Public Shared KILOGRAMM_ZWEI_NKST As New Unit("Unit_KILOGRAMM_ZWEI_NKST", "UNIT_KILOGRAMM_KURZ", "UNIT_KILOGRAMM_LANG", 2)
        ' Kurznamen der Einheitenumrechner: mm, cm, m und kg sind dieselben Einheiten wie oben, so
        ' dass ein Textfeld mit MILLIMETER_DREI_NKST im Längenumrechner (Grundeinheit mm) rechnet.
        Public Shared mm As Unit = MILLIMETER_DREI_NKST
        Public Shared cm As Unit = ZENTIMETER_DREI_NKST
        Public Shared m As Unit = METER_DREI_NKST
        ''' <summary>
        ''' Unlike mm, cm, m and kg, the units g and t are new objects registered under their own
        ''' keys. For example, New Unit("Unit_t") gets the tonne text keys and 3 decimals.
        ''' </summary>
        Public Shared g As New Unit("Unit_g", "UNIT_GRAMM_KURZ", "UNIT_GRAMM_LANG", 3)
        Public Shared kg As Unit = KILOGRAMM_ZWEI_NKST
        Public Shared t As New Unit("Unit_t", "UNIT_TONNE_KURZ", "UNIT_TONNE_LANG", 3)

        Private m_TextKey As String
        Private m_TextKeyKurz As String = String.Empty
        Private m_TextKeyLang As String = String.Empty
        Private m_Decimals As Integer

        ''' <summary>Leere Einheit, z.B. eine Trennlinie im Einheitenumrechner.</summary>
        Public Sub New()
            m_TextKey = String.Empty
        End Sub

        Public Sub New(ByVal p_TextKey As String)
            m_TextKey = p_TextKey
            ' Example: New Unit("Unit_METER_ZWEI_NKST") finds the shared unit and takes
            ' UNIT_METER_KURZ, UNIT_METER_LANG and 2 decimals. An unknown key keeps empty text
            ' keys and 0 decimals.
            uebernimmBekannteAngaben()
        End Sub

        Private Sub New(ByVal p_TextKey As String, ByVal p_TextKeyKurz As String, ByVal p_TextKeyLang As String, ByVal p_Decimals As Integer)
            m_TextKey = p_TextKey
            m_TextKeyKurz = p_TextKeyKurz
            m_TextKeyLang = p_TextKeyLang
            m_Decimals = p_Decimals
            ' Registers this instance. A second unit with the same key would replace the first in
            ' the registry.
            s_Bekannte(p_TextKey) = Me
        End Sub

        Private Sub uebernimmBekannteAngaben()
            Dim bekannt As Unit = Nothing
            ' The Nothing check matters because Dictionary.TryGetValue throws on a null key, and
            ' the public constructor accepts Nothing.
            If m_TextKey IsNot Nothing AndAlso s_Bekannte.TryGetValue(m_TextKey, bekannt) Then
                m_TextKeyKurz = bekannt.m_TextKeyKurz
                m_TextKeyLang = bekannt.m_TextKeyLang
                m_Decimals = bekannt.m_Decimals
            End If
        End Sub

        Public Property TextKey() As String
            Get
                Return m_TextKey
            End Get
            Set(ByVal value As String)
                ' Only the key changes here: the text keys and decimals stay those of the old key.
                ' Changing the key also changes the hash code of a unit already held in a hashed
                ' collection.
                m_TextKey = value
            End Set
        End Property

        Public ReadOnly Property TextKeyKurz As String
            Get
                Return m_TextKeyKurz
            End Get
        End Property

        Public ReadOnly Property TextKeyLang As String
            Get
                Return m_TextKeyLang
            End Get
        End Property

        ''' <summary>Anzahl der Nachkommastellen einer Menge in dieser Einheit.</summary>
        Public ReadOnly Property Decimals As Integer
            Get
                Return m_Decimals
            End Get
        End Property

        Public Function toString_KurzText() As String
            Return Galnelio.Sprache.Sprache.getText(m_TextKeyKurz)
        End Function

        Public Function toString_LangText() As String
            Return Galnelio.Sprache.Sprache.getText(m_TextKeyLang)
        End Function

        Public Function Copy() As Unit
            ' This goes through the public constructor, so the copy takes its details fresh from
            ' the registry. A copy of a blank unit is not equal to the original.
            Return New Unit(m_TextKey)
        End Function

        Public Overrides Function Equals(ByVal p_obj As Object) As Boolean
            ' TryCast gives Nothing for any argument that is not a Unit, and the shared Equals
            ' turns that into False.
            Return Unit.Equals(Me, TryCast(p_obj, Unit))
        End Function

        Public Overloads Shared Function Equals(ByVal objA As Unit, ByVal objB As Unit) As Boolean
            ' This reference check is what makes a blank unit equal to itself, because the
            ' empty-key test below would reject it. Two separate New Unit() separators are
            ' therefore not equal.
            If objA Is objB Then Return True
            If objA Is Nothing OrElse objB Is Nothing Then Return False
            If String.IsNullOrEmpty(objA.m_TextKey) Then Return False
            Return objA.m_TextKey = objB.m_TextKey
        End Function

        Public Overrides Function GetHashCode() As Integer
            ' A blank unit falls back to the object hash, which matches the reference-only
            ' equality above. Keyed units hash by key, so equal units share a hash.
            If String.IsNullOrEmpty(m_TextKey) Then Return MyBase.GetHashCode()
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
                ' An empty element carries no key, so it is consumed and the unit keeps its
                ' current key and details.
                reader.ReadElementString()
                Return
            End If
            Dim l_element_name As String = reader.LocalName
            reader.ReadStartElement(l_element_name)
            ' Loops until the end tag of the element the reader started on, whatever that element
            ' is named.
            Do Until reader.LocalName = l_element_name And reader.NodeType = XmlNodeType.EndElement
                If reader.NodeType = XmlNodeType.Element Then
                    If reader.LocalName = "TextKey" Then
                        m_TextKey = reader.ReadElementString()
                        uebernimmBekannteAngaben()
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
            ' Only the key is written, and ReadXml restores the short key, long key and decimals
            ' from the registry. A unit with an unregistered key therefore reads back with empty
            ' text keys and 0 decimals.
            writer.WriteElementString("TextKey", m_TextKey)
        End Sub

    End Class

End Namespace
