' Provides a fixed catalogue of terrain categories, grouped by country or region code, as shared
' instances that each carry a text key and an integer value. The shared constructor builds every
' entry once, numbering the unknown entry 0 and categories 0 to 4 as 1 to 5, and sets the text
' lookup used for display. Per-code functions return fresh arrays of those shared entries, and
' isGkUnbekannt tells whether a value is one of the unknown entries. Equality goes by text key
' and, when both sides carry one, by value, so deserialized copies compare equal to the shared
' entries. XML serialization writes and reads the key and value as two child elements.
Imports System.Xml.Serialization

Namespace Galnelio.Standort.Typ
    Partial Public Class Gelaendekategorie
        Implements IXmlSerializable

        ''' <summary>
        ''' Shared catalogue entries, one group per code. Shared Sub New assigns all of them, and
        ''' the runtime runs it before any shared member of this class is first accessed.
        ''' </summary>
        Public Shared GELAENDEKATEGORIE_DE_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_DE_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_DE_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_DE_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_DE_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_DE_4 As Gelaendekategorie

        ''' <summary>
        ''' The IT group has no category 1 field. GELAENDEKATEGORIE_IT_2 still gets value 3, so a
        ''' value means the same category number in every group.
        ''' </summary>
        Public Shared GELAENDEKATEGORIE_IT_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_IT_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_IT_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_IT_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_IT_4 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_FR_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_FR_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_FR_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_FR_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_FR_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_FR_4 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_ES_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_ES_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_ES_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_ES_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_ES_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_ES_4 As Gelaendekategorie

        ''' <summary>
        ''' The GB group stops at category 2, so its list has four entries instead of six.
        ''' </summary>
        Public Shared GELAENDEKATEGORIE_GB_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_GB_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_GB_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_GB_2 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_CZ_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_CZ_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_CZ_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_CZ_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_CZ_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_CZ_4 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_EUR_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_EUR_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_EUR_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_EUR_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_EUR_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_EUR_4 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_TR_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_TR_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_TR_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_TR_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_TR_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_TR_4 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_AT_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_AT_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_AT_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_AT_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_AT_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_AT_4 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_CH_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_CH_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_CH_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_CH_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_CH_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_CH_4 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_PL_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_PL_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_PL_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_PL_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_PL_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_PL_4 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_LI_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_LI_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_LI_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_LI_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_LI_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_LI_4 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_NL_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_NL_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_NL_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_NL_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_NL_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_NL_4 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_GR_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_GR_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_GR_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_GR_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_GR_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_GR_4 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_SK_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_SK_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_SK_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_SK_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_SK_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_SK_4 As Gelaendekategorie

        Public Shared GELAENDEKATEGORIE_BE_UNBEKANNT As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_BE_0 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_BE_1 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_BE_2 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_BE_3 As Gelaendekategorie
        Public Shared GELAENDEKATEGORIE_BE_4 As Gelaendekategorie

        ''' <summary>
        ''' List used when no code is given: it returns the DE list, which leaves out
        ''' GELAENDEKATEGORIE_DE_1.
        ''' </summary>
        Public Shared Function getGelaendekategorien() As Gelaendekategorie()
            Return getGelaendekategorienDE()
        End Function
#Region "getGelaendekategorienLI"
        ''' <summary>
        ''' Builds a new six-element array (upper bound 5) on each call, with the unknown entry
        ''' first and then categories 0 to 4. The array is new but its elements are the shared
        ''' instances, so a caller can reorder or trim it without affecting other callers. The NL,
        ''' SK, BE, GR, PL, AT, CH, FR, TR, ES, CZ and EUR functions use the same layout.
        ''' </summary>
        Public Shared Function getGelaendekategorienLI() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_LI_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_LI_0
            p_Result(2) = GELAENDEKATEGORIE_LI_1
            p_Result(3) = GELAENDEKATEGORIE_LI_2
            p_Result(4) = GELAENDEKATEGORIE_LI_3
            p_Result(5) = GELAENDEKATEGORIE_LI_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienNL"
        Public Shared Function getGelaendekategorienNL() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_NL_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_NL_0
            p_Result(2) = GELAENDEKATEGORIE_NL_1
            p_Result(3) = GELAENDEKATEGORIE_NL_2
            p_Result(4) = GELAENDEKATEGORIE_NL_3
            p_Result(5) = GELAENDEKATEGORIE_NL_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienSK"
        Public Shared Function getGelaendekategorienSK() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_SK_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_SK_0
            p_Result(2) = GELAENDEKATEGORIE_SK_1
            p_Result(3) = GELAENDEKATEGORIE_SK_2
            p_Result(4) = GELAENDEKATEGORIE_SK_3
            p_Result(5) = GELAENDEKATEGORIE_SK_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienBE"
        Public Shared Function getGelaendekategorienBE() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_BE_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_BE_0
            p_Result(2) = GELAENDEKATEGORIE_BE_1
            p_Result(3) = GELAENDEKATEGORIE_BE_2
            p_Result(4) = GELAENDEKATEGORIE_BE_3
            p_Result(5) = GELAENDEKATEGORIE_BE_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienGR"
        Public Shared Function getGelaendekategorienGR() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_GR_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_GR_0
            p_Result(2) = GELAENDEKATEGORIE_GR_1
            p_Result(3) = GELAENDEKATEGORIE_GR_2
            p_Result(4) = GELAENDEKATEGORIE_GR_3
            p_Result(5) = GELAENDEKATEGORIE_GR_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienPL"
        Public Shared Function getGelaendekategorienPL() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_PL_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_PL_0
            p_Result(2) = GELAENDEKATEGORIE_PL_1
            p_Result(3) = GELAENDEKATEGORIE_PL_2
            p_Result(4) = GELAENDEKATEGORIE_PL_3
            p_Result(5) = GELAENDEKATEGORIE_PL_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienAT"
        Public Shared Function getGelaendekategorienAT() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_AT_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_AT_0
            p_Result(2) = GELAENDEKATEGORIE_AT_1
            p_Result(3) = GELAENDEKATEGORIE_AT_2
            p_Result(4) = GELAENDEKATEGORIE_AT_3
            p_Result(5) = GELAENDEKATEGORIE_AT_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienCH"
        Public Shared Function getGelaendekategorienCH() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_CH_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_CH_0
            p_Result(2) = GELAENDEKATEGORIE_CH_1
            p_Result(3) = GELAENDEKATEGORIE_CH_2
            p_Result(4) = GELAENDEKATEGORIE_CH_3
            p_Result(5) = GELAENDEKATEGORIE_CH_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienFR"
        Public Shared Function getGelaendekategorienFR() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_FR_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_FR_0
            p_Result(2) = GELAENDEKATEGORIE_FR_1
            p_Result(3) = GELAENDEKATEGORIE_FR_2
            p_Result(4) = GELAENDEKATEGORIE_FR_3
            p_Result(5) = GELAENDEKATEGORIE_FR_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienTR"
        Public Shared Function getGelaendekategorienTR() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_TR_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_TR_0
            p_Result(2) = GELAENDEKATEGORIE_TR_1
            p_Result(3) = GELAENDEKATEGORIE_TR_2
            p_Result(4) = GELAENDEKATEGORIE_TR_3
            p_Result(5) = GELAENDEKATEGORIE_TR_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienDE"
        ''' <summary>
        ''' Five entries only. GELAENDEKATEGORIE_DE_1 exists with value 2 but is not listed, so
        ''' index 2 holds DE_2 with value 3. Array positions therefore do not match getValue, and
        ''' code that needs the value must call getValue rather than use the index.
        ''' </summary>
        Public Shared Function getGelaendekategorienDE() As Gelaendekategorie()
            Dim p_Result(4) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_DE_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_DE_0
            p_Result(2) = GELAENDEKATEGORIE_DE_2
            p_Result(3) = GELAENDEKATEGORIE_DE_3
            p_Result(4) = GELAENDEKATEGORIE_DE_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienIT"
        ''' <summary>
        ''' Five entries because the IT group has no category 1. Here too index 2 is IT_2 with value
        ''' 3.
        ''' </summary>
        Public Shared Function getGelaendekategorienIT() As Gelaendekategorie()
            Dim p_Result(4) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_IT_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_IT_0
            p_Result(2) = GELAENDEKATEGORIE_IT_2
            p_Result(3) = GELAENDEKATEGORIE_IT_3
            p_Result(4) = GELAENDEKATEGORIE_IT_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienES"
        Public Shared Function getGelaendekategorienES() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_ES_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_ES_0
            p_Result(2) = GELAENDEKATEGORIE_ES_1
            p_Result(3) = GELAENDEKATEGORIE_ES_2
            p_Result(4) = GELAENDEKATEGORIE_ES_3
            p_Result(5) = GELAENDEKATEGORIE_ES_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienGB"
        ''' <summary>
        ''' Four entries (upper bound 3), matching the four GB fields.
        ''' </summary>
        Public Shared Function getGelaendekategorienGB() As Gelaendekategorie()
            Dim p_Result(3) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_GB_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_GB_0
            p_Result(2) = GELAENDEKATEGORIE_GB_1
            p_Result(3) = GELAENDEKATEGORIE_GB_2
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienCZ"
        Public Shared Function getGelaendekategorienCZ() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_CZ_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_CZ_0
            p_Result(2) = GELAENDEKATEGORIE_CZ_1
            p_Result(3) = GELAENDEKATEGORIE_CZ_2
            p_Result(4) = GELAENDEKATEGORIE_CZ_3
            p_Result(5) = GELAENDEKATEGORIE_CZ_4
            Return p_Result
        End Function
#End Region
#Region "getGelaendekategorienEUR"
        Public Shared Function getGelaendekategorienEUR() As Gelaendekategorie()
            Dim p_Result(5) As Gelaendekategorie
            p_Result(0) = GELAENDEKATEGORIE_EUR_UNBEKANNT
            p_Result(1) = GELAENDEKATEGORIE_EUR_0
            p_Result(2) = GELAENDEKATEGORIE_EUR_1
            p_Result(3) = GELAENDEKATEGORIE_EUR_2
            p_Result(4) = GELAENDEKATEGORIE_EUR_3
            p_Result(5) = GELAENDEKATEGORIE_EUR_4
            Return p_Result
        End Function
#End Region
        ''' <summary>
        ''' Returns True when p_gk equals the unknown entry of any of the 16 groups. Each test goes
        ''' through the overloaded =, so it matches on text key rather than reference. A
        ''' deserialized copy with key GK_TR_UNBEKANNT counts, while a value of 0 alone is not
        ''' enough. Nothing returns False, because Equals treats Nothing against a non-Nothing entry
        ''' as unequal.
        ''' </summary>
        Public Shared Function isGkUnbekannt(ByVal p_gk As Gelaendekategorie) As Boolean
            ' The tests return on the first match. Their order does not change the result because
            ' every unknown entry has a different key.
            If p_gk = GELAENDEKATEGORIE_CZ_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_DE_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_IT_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_GB_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_FR_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_ES_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_EUR_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_TR_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_PL_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_CH_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_AT_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_LI_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_NL_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_GR_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_SK_UNBEKANNT Then Return True
            If p_gk = GELAENDEKATEGORIE_BE_UNBEKANNT Then Return True
            Return False
        End Function


        ''' <summary>
        ''' Key passed to funcGetText for display and compared first in Equals. It is Nothing after
        ''' the parameterless constructor until ReadXml or Copy sets it.
        ''' </summary>
        Private m_TextKey As String
        ''' <summary>
        ''' In the shared entries this is 0 for the unknown entry and 1 to 5 for categories 0 to 4;
        ''' for example, GELAENDEKATEGORIE_CH_3 has 4. The parameterless constructor sets -1, and
        ''' Equals ignores negative values.
        ''' </summary>
        Private m_Value As Integer
        Public Delegate Function delegateGetText(ByVal p_key As String) As String
        ''' <summary>
        ''' Text lookup used by ToString and getLongDescription. Being public and shared, it is one
        ''' setting for all instances and can be replaced for the whole process. Shared Sub New
        ''' points it at the language module's getText, and if it is Nothing both methods throw.
        ''' </summary>
        Public Shared funcGetText As delegateGetText

#Region "IXmlSerializable (for Serialization)"
        ''' <summary>
        ''' No schema is supplied; the XML layout is defined only by WriteXml and ReadXml.
        ''' </summary>
        Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
            Return Nothing
        End Function
        ''' <summary>
        ''' Reads the wrapper element itself and then its children in any order, filling only the
        ''' fields whose elements occur. A field with no element in the XML keeps its current value,
        ''' which is Nothing or -1 on a fresh instance.
        ''' </summary>
        Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
            ' Exceptions are caught here and not rethrown. Fields assigned before the exception
            ' keep their values.
            Try
                Dim key As String
                Dim name As String
                ' A self-closing wrapper has no children. ReadElementString consumes it so the
                ' reader ends up past the element, and both fields stay unchanged.
                If reader.IsEmptyElement Then
                    reader.ReadElementString()
                Else
                    ' The wrapper's local name is kept so the loop can recognise its matching end
                    ' tag.
                    name = reader.LocalName
                    reader.ReadStartElement(name)
                    While True
                        ' Stops at the wrapper's end tag and consumes it. Unknown children are
                        ' passed with Skip, which moves past their whole subtree, so a nested
                        ' element with the wrapper's name cannot end the loop early.
                        If reader.LocalName = name And reader.NodeType = Xml.XmlNodeType.EndElement Then
                            reader.ReadEndElement()
                            Exit While
                        ElseIf reader.NodeType = Xml.XmlNodeType.Element Then
                            ' Children are matched by local name only, so a namespace prefix makes
                            ' no difference.
                            key = reader.LocalName
                            If key = "m_TextKey" Then
                                ' ReadElementString leaves the reader after the child's end tag.
                                ' That is why the field branches do not call Read themselves.
                                m_TextKey = CStr(reader.ReadElementString)
                            ElseIf key = "m_Value" Then
                                m_Value = Helper.XML.XMLStringToInt32(reader.ReadElementString, 0)
                            Else
                                ' An element this class does not know is skipped whole, so XML
                                ' carrying extra children still loads.
                                reader.Skip()
                            End If
                        ElseIf Not reader.Read Then
                            ' Anything that is not an element, such as text or whitespace, is
                            ' stepped over with Read. When Read returns False the input has ended
                            ' without the wrapper's end tag, and the loop stops instead of running
                            ' forever.
                            Exit While
                        End If
                    End While
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Writes only the two child elements, because the serializer writes the wrapper, while
        ''' ReadXml reads the wrapper itself. XmlConvert formats the number independently of
        ''' culture, so an entry without a value is written as -1.
        ''' </summary>
        Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
            writer.WriteElementString("m_TextKey", m_TextKey)
            writer.WriteElementString("m_Value", Xml.XmlConvert.ToString(m_Value))
        End Sub
#End Region
        ''' <summary>
        ''' Public parameterless constructor, which XmlSerializer needs to create an instance before
        ''' calling ReadXml. The new instance has no key, and -1 marks it as having no value.
        ''' </summary>
        Public Sub New()
            m_TextKey = Nothing
            m_Value = -1
        End Sub
        ''' <summary>
        ''' Returns a new instance with the same key and value. It is a different object but
        ''' compares equal to the source through = and Equals. If anything throws, Nothing is
        ''' returned instead.
        ''' </summary>
        Public Function Copy() As Gelaendekategorie
            Try
                Dim dependentCopy As New Gelaendekategorie()
                dependentCopy.m_TextKey = Me.m_TextKey
                dependentCopy.m_Value = Me.m_Value
                Return dependentCopy
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Shared comparison behind Equals, = and &lt;&gt;. Nothing equals only Nothing, and
        ''' objects of different runtime types are never equal. Two Gelaendekategorie instances are
        ''' equal when their keys match and, if both values are set, their values match.
        ''' </summary>
        Public Shared Overloads Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
            If objA Is Nothing And objB Is Nothing Then Return True
            If (Not objA Is Nothing And objB Is Nothing) = True Then Return False
            If (objA Is Nothing And Not objB Is Nothing) = True Then Return False
            ' The exact runtime types must match, so a derived type never equals a base instance,
            ' even with the same key.
            If objA.GetType.Equals(objB.GetType) = False Then Return False
            ' Reached only for two non-Nothing objects of the same type other than this class,
            ' which then compare through their own Equals.
            If TypeOf objA Is Gelaendekategorie = False Then Return objA.Equals(objB)


            Dim _objA As Gelaendekategorie = CType(objA, Gelaendekategorie)
            Dim _objB As Gelaendekategorie = CType(objB, Gelaendekategorie)


            ' VB string comparison treats Nothing and an empty string as equal, so an empty key
            ' read from XML matches an unset key. For example, GELAENDEKATEGORIE_DE_2 and
            ' GELAENDEKATEGORIE_FR_2 both have value 3 but fail here.
            If _objA.m_TextKey <> _objB.m_TextKey Then Return False

            ' A negative value acts as a wildcard. Key GK_AT_1 with value -1 equals
            ' GELAENDEKATEGORIE_AT_1 (value 2), while the same key with value 4 does not.
            If _objA.m_Value > -1 AndAlso _objB.m_Value > -1 Then
                If _objA.m_Value <> _objB.m_Value Then Return False

            End If
            Return True

        End Function
        ''' <summary>
        ''' Passes Me as the second argument to the shared overload, so obj being Nothing gives
        ''' False because Me is never Nothing.
        ''' </summary>
        Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean
            Return Equals(obj, Me)
        End Function
        ''' <summary>
        ''' Null-safe: Nothing = Nothing is True, and entries compare by key and value, not by
        ''' reference, which is what lets isGkUnbekannt match copies.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal objA As Gelaendekategorie, ByVal objB As Gelaendekategorie) As Boolean
            If Gelaendekategorie.Equals(objA, objB) Then
                Return True
            Else
                Return False
            End If
        End Operator
        ''' <summary>
        ''' Exact negation of =, built on the same shared Equals.
        ''' </summary>
        Public Overloads Shared Operator <>(ByVal objA As Gelaendekategorie, ByVal objB As Gelaendekategorie) As Boolean
            If Gelaendekategorie.Equals(objA, objB) Then
                Return False
            Else
                Return True
            End If
        End Operator

        ''' <summary>
        ''' Returns the stored key, which is Nothing on an instance that was never filled.
        ''' </summary>
        Public Function getTextKey() As String
            Return m_TextKey
        End Function
        ''' <summary>
        ''' Returns 0 for the unknown entry, 1 to 5 for categories 0 to 4, and -1 when unset. This
        ''' is not the index in the per-code arrays.
        ''' </summary>
        Public Function getValue() As Integer
            Return m_Value
        End Function
        ''' <summary>
        ''' The display text is funcGetText applied to the key. With no key, the lookup receives
        ''' Nothing.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return funcGetText(m_TextKey)
        End Function
        ''' <summary>
        ''' Returns the same text as ToString, through the same lookup.
        ''' </summary>
        Public Function getLongDescription() As String
            Return funcGetText(m_TextKey)
        End Function

        ''' <summary>
        ''' Runs once, before the first access to any shared member or the first instance, and
        ''' builds every catalogue entry in group order. In each group the unknown entry gets 0 and
        ''' category n gets n plus 1; for example, GK_ES_4 gets 5.
        ''' </summary>
        Shared Sub New()
            GELAENDEKATEGORIE_DE_UNBEKANNT = New Gelaendekategorie("GK_DE_UNBEKANNT", 0)
            GELAENDEKATEGORIE_DE_0 = New Gelaendekategorie("GK_DE_0", 1)
            GELAENDEKATEGORIE_DE_1 = New Gelaendekategorie("GK_DE_1", 2)
            GELAENDEKATEGORIE_DE_2 = New Gelaendekategorie("GK_DE_2", 3)
            GELAENDEKATEGORIE_DE_3 = New Gelaendekategorie("GK_DE_3", 4)
            GELAENDEKATEGORIE_DE_4 = New Gelaendekategorie("GK_DE_4", 5)

            GELAENDEKATEGORIE_IT_UNBEKANNT = New Gelaendekategorie("GK_IT_UNBEKANNT", 0)
            GELAENDEKATEGORIE_IT_0 = New Gelaendekategorie("GK_IT_0", 1)
            ' No IT category 1 is built. IT_2 still gets 3, so values line up with the other
            ' groups.
            GELAENDEKATEGORIE_IT_2 = New Gelaendekategorie("GK_IT_2", 3)
            GELAENDEKATEGORIE_IT_3 = New Gelaendekategorie("GK_IT_3", 4)
            GELAENDEKATEGORIE_IT_4 = New Gelaendekategorie("GK_IT_4", 5)

            GELAENDEKATEGORIE_FR_UNBEKANNT = New Gelaendekategorie("GK_FR_UNBEKANNT", 0)
            GELAENDEKATEGORIE_FR_0 = New Gelaendekategorie("GK_FR_0", 1)
            GELAENDEKATEGORIE_FR_1 = New Gelaendekategorie("GK_FR_1", 2)
            GELAENDEKATEGORIE_FR_2 = New Gelaendekategorie("GK_FR_2", 3)
            GELAENDEKATEGORIE_FR_3 = New Gelaendekategorie("GK_FR_3", 4)
            GELAENDEKATEGORIE_FR_4 = New Gelaendekategorie("GK_FR_4", 5)

            GELAENDEKATEGORIE_ES_UNBEKANNT = New Gelaendekategorie("GK_ES_UNBEKANNT", 0)
            GELAENDEKATEGORIE_ES_0 = New Gelaendekategorie("GK_ES_0", 1)
            GELAENDEKATEGORIE_ES_1 = New Gelaendekategorie("GK_ES_1", 2)
            GELAENDEKATEGORIE_ES_2 = New Gelaendekategorie("GK_ES_2", 3)
            GELAENDEKATEGORIE_ES_3 = New Gelaendekategorie("GK_ES_3", 4)
            GELAENDEKATEGORIE_ES_4 = New Gelaendekategorie("GK_ES_4", 5)

            ' GB ends after category 2, which gets value 3.
            GELAENDEKATEGORIE_GB_UNBEKANNT = New Gelaendekategorie("GK_GB_UNBEKANNT", 0)
            GELAENDEKATEGORIE_GB_0 = New Gelaendekategorie("GK_GB_0", 1)
            GELAENDEKATEGORIE_GB_1 = New Gelaendekategorie("GK_GB_1", 2)
            GELAENDEKATEGORIE_GB_2 = New Gelaendekategorie("GK_GB_2", 3)

            GELAENDEKATEGORIE_CZ_UNBEKANNT = New Gelaendekategorie("GK_CZ_UNBEKANNT", 0)
            GELAENDEKATEGORIE_CZ_0 = New Gelaendekategorie("GK_CZ_0", 1)
            GELAENDEKATEGORIE_CZ_1 = New Gelaendekategorie("GK_CZ_1", 2)
            GELAENDEKATEGORIE_CZ_2 = New Gelaendekategorie("GK_CZ_2", 3)
            GELAENDEKATEGORIE_CZ_3 = New Gelaendekategorie("GK_CZ_3", 4)
            GELAENDEKATEGORIE_CZ_4 = New Gelaendekategorie("GK_CZ_4", 5)

            GELAENDEKATEGORIE_EUR_UNBEKANNT = New Gelaendekategorie("GK_EUR_UNBEKANNT", 0)
            GELAENDEKATEGORIE_EUR_0 = New Gelaendekategorie("GK_EUR_0", 1)
            GELAENDEKATEGORIE_EUR_1 = New Gelaendekategorie("GK_EUR_1", 2)
            GELAENDEKATEGORIE_EUR_2 = New Gelaendekategorie("GK_EUR_2", 3)
            GELAENDEKATEGORIE_EUR_3 = New Gelaendekategorie("GK_EUR_3", 4)
            GELAENDEKATEGORIE_EUR_4 = New Gelaendekategorie("GK_EUR_4", 5)

            GELAENDEKATEGORIE_TR_UNBEKANNT = New Gelaendekategorie("GK_TR_UNBEKANNT", 0)
            GELAENDEKATEGORIE_TR_0 = New Gelaendekategorie("GK_TR_0", 1)
            GELAENDEKATEGORIE_TR_1 = New Gelaendekategorie("GK_TR_1", 2)
            GELAENDEKATEGORIE_TR_2 = New Gelaendekategorie("GK_TR_2", 3)
            GELAENDEKATEGORIE_TR_3 = New Gelaendekategorie("GK_TR_3", 4)
            GELAENDEKATEGORIE_TR_4 = New Gelaendekategorie("GK_TR_4", 5)

            GELAENDEKATEGORIE_AT_UNBEKANNT = New Gelaendekategorie("GK_AT_UNBEKANNT", 0)
            GELAENDEKATEGORIE_AT_0 = New Gelaendekategorie("GK_AT_0", 1)
            GELAENDEKATEGORIE_AT_1 = New Gelaendekategorie("GK_AT_1", 2)
            GELAENDEKATEGORIE_AT_2 = New Gelaendekategorie("GK_AT_2", 3)
            GELAENDEKATEGORIE_AT_3 = New Gelaendekategorie("GK_AT_3", 4)
            GELAENDEKATEGORIE_AT_4 = New Gelaendekategorie("GK_AT_4", 5)

            GELAENDEKATEGORIE_CH_UNBEKANNT = New Gelaendekategorie("GK_CH_UNBEKANNT", 0)
            GELAENDEKATEGORIE_CH_0 = New Gelaendekategorie("GK_CH_0", 1)
            GELAENDEKATEGORIE_CH_1 = New Gelaendekategorie("GK_CH_1", 2)
            GELAENDEKATEGORIE_CH_2 = New Gelaendekategorie("GK_CH_2", 3)
            GELAENDEKATEGORIE_CH_3 = New Gelaendekategorie("GK_CH_3", 4)
            GELAENDEKATEGORIE_CH_4 = New Gelaendekategorie("GK_CH_4", 5)

            GELAENDEKATEGORIE_PL_UNBEKANNT = New Gelaendekategorie("GK_PL_UNBEKANNT", 0)
            GELAENDEKATEGORIE_PL_0 = New Gelaendekategorie("GK_PL_0", 1)
            GELAENDEKATEGORIE_PL_1 = New Gelaendekategorie("GK_PL_1", 2)
            GELAENDEKATEGORIE_PL_2 = New Gelaendekategorie("GK_PL_2", 3)
            GELAENDEKATEGORIE_PL_3 = New Gelaendekategorie("GK_PL_3", 4)
            GELAENDEKATEGORIE_PL_4 = New Gelaendekategorie("GK_PL_4", 5)

            GELAENDEKATEGORIE_LI_UNBEKANNT = New Gelaendekategorie("GK_LI_UNBEKANNT", 0)
            GELAENDEKATEGORIE_LI_0 = New Gelaendekategorie("GK_LI_0", 1)
            GELAENDEKATEGORIE_LI_1 = New Gelaendekategorie("GK_LI_1", 2)
            GELAENDEKATEGORIE_LI_2 = New Gelaendekategorie("GK_LI_2", 3)
            GELAENDEKATEGORIE_LI_3 = New Gelaendekategorie("GK_LI_3", 4)
            GELAENDEKATEGORIE_LI_4 = New Gelaendekategorie("GK_LI_4", 5)

            GELAENDEKATEGORIE_NL_UNBEKANNT = New Gelaendekategorie("GK_NL_UNBEKANNT", 0)
            GELAENDEKATEGORIE_NL_0 = New Gelaendekategorie("GK_NL_0", 1)
            GELAENDEKATEGORIE_NL_1 = New Gelaendekategorie("GK_NL_1", 2)
            GELAENDEKATEGORIE_NL_2 = New Gelaendekategorie("GK_NL_2", 3)
            GELAENDEKATEGORIE_NL_3 = New Gelaendekategorie("GK_NL_3", 4)
            GELAENDEKATEGORIE_NL_4 = New Gelaendekategorie("GK_NL_4", 5)

            GELAENDEKATEGORIE_GR_UNBEKANNT = New Gelaendekategorie("GK_GR_UNBEKANNT", 0)
            GELAENDEKATEGORIE_GR_0 = New Gelaendekategorie("GK_GR_0", 1)
            GELAENDEKATEGORIE_GR_1 = New Gelaendekategorie("GK_GR_1", 2)
            GELAENDEKATEGORIE_GR_2 = New Gelaendekategorie("GK_GR_2", 3)
            GELAENDEKATEGORIE_GR_3 = New Gelaendekategorie("GK_GR_3", 4)
            GELAENDEKATEGORIE_GR_4 = New Gelaendekategorie("GK_GR_4", 5)

            GELAENDEKATEGORIE_SK_UNBEKANNT = New Gelaendekategorie("GK_SK_UNBEKANNT", 0)
            GELAENDEKATEGORIE_SK_0 = New Gelaendekategorie("GK_SK_0", 1)
            GELAENDEKATEGORIE_SK_1 = New Gelaendekategorie("GK_SK_1", 2)
            GELAENDEKATEGORIE_SK_2 = New Gelaendekategorie("GK_SK_2", 3)
            GELAENDEKATEGORIE_SK_3 = New Gelaendekategorie("GK_SK_3", 4)
            GELAENDEKATEGORIE_SK_4 = New Gelaendekategorie("GK_SK_4", 5)

            GELAENDEKATEGORIE_BE_UNBEKANNT = New Gelaendekategorie("GK_BE_UNBEKANNT", 0)
            GELAENDEKATEGORIE_BE_0 = New Gelaendekategorie("GK_BE_0", 1)
            GELAENDEKATEGORIE_BE_1 = New Gelaendekategorie("GK_BE_1", 2)
            GELAENDEKATEGORIE_BE_2 = New Gelaendekategorie("GK_BE_2", 3)
            GELAENDEKATEGORIE_BE_3 = New Gelaendekategorie("GK_BE_3", 4)
            GELAENDEKATEGORIE_BE_4 = New Gelaendekategorie("GK_BE_4", 5)

            ' Set after all entries exist. ToString and getLongDescription on any entry need it,
            ' and because the field is public, callers may replace it afterwards.
            funcGetText = AddressOf Global.PVscout.Sprache.Sprache.getText
        End Sub
    End Class
End Namespace
