' Defines the snow load zones of several countries as shared, preconfigured instances, each
' pairing a text key with an integer value. The shared constructor creates every instance and
' binds the text lookup delegate before any other member can be used. The per-country getters then
' hand out fresh arrays of those same instances, with the placeholder first. Equality compares
' text key and value, and a value of -1 or lower on either side matches any value. The equality
' operators, the reference-value lookup and the placeholder check all rely on that equality, while
' the XML methods write and read the two child elements TextKey and Value inside a wrapper element
' supplied by the serializer.
Namespace Galnelio.Standort.Typ

Partial Public Class Schneelastzone

    Implements System.Xml.Serialization.IXmlSerializable

#Region "Konfiguration der einzelnen Schneelastzonen"

    ''' <summary>
    ''' Deutschland
    ''' </summary>
    Public Shared SLZ_DE_UNBEKANNT As Schneelastzone
    ''' <summary>
    ''' Each country block starts with an Unbekannt placeholder. All of these fields are null until
    ''' the shared constructor assigns them, and the getters return references to these same objects
    ''' rather than copies.
    ''' </summary>
    Public Shared SLZ_DE_1 As Schneelastzone
    Public Shared SLZ_DE_1a As Schneelastzone
    Public Shared SLZ_DE_2 As Schneelastzone
    Public Shared SLZ_DE_2a As Schneelastzone
    Public Shared SLZ_DE_3 As Schneelastzone

    ''' <summary>
    ''' Italien
    ''' </summary>
    Public Shared SLZ_IT_UNBEKANNT As Schneelastzone
    Public Shared SLZ_IT_1 As Schneelastzone
    Public Shared SLZ_IT_2 As Schneelastzone
    Public Shared SLZ_IT_3 As Schneelastzone

    ''' <summary>
    ''' Frankreich
    ''' </summary>
    Public Shared SLZ_FR_UNBEKANNT As Schneelastzone
    ''' <summary>
    ''' The French zones use letter-number codes, and the shared constructor gives them values 1 for
    ''' A1 through 8 for E in declaration order.
    ''' </summary>
    Public Shared SLZ_FR_A1 As Schneelastzone
    Public Shared SLZ_FR_A2 As Schneelastzone
    Public Shared SLZ_FR_B1 As Schneelastzone
    Public Shared SLZ_FR_B2 As Schneelastzone
    Public Shared SLZ_FR_C1 As Schneelastzone
    Public Shared SLZ_FR_C2 As Schneelastzone
    Public Shared SLZ_FR_D As Schneelastzone
    Public Shared SLZ_FR_E As Schneelastzone

    ''' <summary>
    ''' Türkei
    ''' </summary>
    Public Shared SLZ_TR_UNBEKANNT As Schneelastzone
    Public Shared SLZ_TR_1 As Schneelastzone
    Public Shared SLZ_TR_2 As Schneelastzone
    Public Shared SLZ_TR_3 As Schneelastzone
    Public Shared SLZ_TR_4 As Schneelastzone

    ''' <summary>
    ''' Österreich
    ''' </summary>
    Public Shared SLZ_AT_UNBEKANNT As Schneelastzone
    ''' <summary>
    ''' The Austrian field names use Arabic numerals while their text keys use Roman ones, so
    ''' SLZ_AT_2A carries the key SLZ_AT_Zone_IIa and the value 1.
    ''' </summary>
    Public Shared SLZ_AT_2A As Schneelastzone
    Public Shared SLZ_AT_2B As Schneelastzone
    Public Shared SLZ_AT_3 As Schneelastzone
    Public Shared SLZ_AT_4 As Schneelastzone


    ''' <summary>
    ''' Schweiz
    ''' </summary>
    Public Shared SLZ_CH_UNBEKANNT As Schneelastzone
    Public Shared SLZ_CH_1 As Schneelastzone
    Public Shared SLZ_CH_2 As Schneelastzone
    Public Shared SLZ_CH_3 As Schneelastzone
    Public Shared SLZ_CH_4 As Schneelastzone
    Public Shared SLZ_CH_5 As Schneelastzone

    ''' <summary>
    ''' Großbritannien
    ''' </summary>
    Public Shared SLZ_UK_UNBEKANNT As Schneelastzone
    Public Shared SLZ_UK_1 As Schneelastzone
    Public Shared SLZ_UK_2 As Schneelastzone
    Public Shared SLZ_UK_3 As Schneelastzone
    Public Shared SLZ_UK_4 As Schneelastzone
    Public Shared SLZ_UK_5 As Schneelastzone
    Public Shared SLZ_UK_6 As Schneelastzone

    ''' <summary>
    ''' Spanien
    ''' </summary>
    Public Shared SLZ_ES_UNBEKANNT As Schneelastzone
    Public Shared SLZ_ES_1 As Schneelastzone
    Public Shared SLZ_ES_2 As Schneelastzone
    Public Shared SLZ_ES_3 As Schneelastzone
    Public Shared SLZ_ES_4 As Schneelastzone
    Public Shared SLZ_ES_5 As Schneelastzone
    Public Shared SLZ_ES_6 As Schneelastzone
    Public Shared SLZ_ES_7 As Schneelastzone

    ''' <summary>
    ''' Polen
    ''' </summary>
    Public Shared SLZ_PL_UNBEKANNT As Schneelastzone
    Public Shared SLZ_PL_1 As Schneelastzone
    Public Shared SLZ_PL_2 As Schneelastzone
    Public Shared SLZ_PL_3 As Schneelastzone
    Public Shared SLZ_PL_4 As Schneelastzone
    Public Shared SLZ_PL_5 As Schneelastzone

    ''' <summary>
    ''' Belgien
    ''' </summary>
    Public Shared SLZ_BE_UNBEKANNT As Schneelastzone
    Public Shared SLZ_BE_1 As Schneelastzone

    ''' <summary>
    ''' Griechenland
    ''' </summary>
    Public Shared SLZ_GR_UNBEKANNT As Schneelastzone
    Public Shared SLZ_GR_1 As Schneelastzone
    Public Shared SLZ_GR_2 As Schneelastzone
    Public Shared SLZ_GR_3 As Schneelastzone

    ''' <summary>
    ''' Liechtenstein
    ''' </summary>
    Public Shared SLZ_LI_UNBEKANNT As Schneelastzone
    Public Shared SLZ_LI_1 As Schneelastzone

    ''' <summary>
    ''' Niederlande
    ''' </summary>
    Public Shared SLZ_NL_UNBEKANNT As Schneelastzone
    Public Shared SLZ_NL_1 As Schneelastzone

    ''' <summary>
    ''' Slowakei
    ''' </summary>
    Public Shared SLZ_SK_UNBEKANNT As Schneelastzone
    Public Shared SLZ_SK_1 As Schneelastzone
    Public Shared SLZ_SK_2 As Schneelastzone
    Public Shared SLZ_SK_3 As Schneelastzone
    Public Shared SLZ_SK_4 As Schneelastzone
    Public Shared SLZ_SK_5 As Schneelastzone
#End Region

#Region "Konfiguration der einzelnen Sprachen"
    ''' <summary>
    ''' Signature of the text lookup: it receives a text key such as SLZ_DE_Zone_2 and returns the
    ''' display text that ToString shows.
    ''' </summary>
    Public Delegate Function delegateGetText(ByVal p_key As String) As String

    ''' <summary>
    ''' Shared by every instance and public, so callers can swap the lookup for all zones at once;
    ''' ToString needs it to be set.
    ''' </summary>
    Public Shared funcGetText As delegateGetText

#End Region

    ''' <summary>
    ''' Runs once, before the first access to any shared member or the first instance is created.
    ''' Within each country the placeholder gets value 1, the same as the first zone, and values
    ''' then rise with zone order. The two stay apart under Equals only through their text keys, for
    ''' example SLZ_DE_Unbekannt with 1 against SLZ_DE_Zone_1 with 1.
    ''' </summary>
    Shared Sub New()

        SLZ_DE_UNBEKANNT = New Schneelastzone("SLZ_DE_Unbekannt", 1)
        SLZ_DE_1 = New Schneelastzone("SLZ_DE_Zone_1", 1)
        SLZ_DE_1a = New Schneelastzone("SLZ_DE_Zone_1a", 2)
        SLZ_DE_2 = New Schneelastzone("SLZ_DE_Zone_2", 3)
        SLZ_DE_2a = New Schneelastzone("SLZ_DE_Zone_2a", 4)
        SLZ_DE_3 = New Schneelastzone("SLZ_DE_Zone_3", 5)
        SLZ_IT_UNBEKANNT = New Schneelastzone("SLZ_IT_Unbekannt", 1)
        SLZ_IT_1 = New Schneelastzone("SLZ_IT_Zone_1", 1)
        SLZ_IT_2 = New Schneelastzone("SLZ_IT_Zone_2", 2)
        SLZ_IT_3 = New Schneelastzone("SLZ_IT_Zone_3", 3)
        SLZ_FR_UNBEKANNT = New Schneelastzone("SLZ_FR_Unbekannt", 1)
        SLZ_FR_A1 = New Schneelastzone("SLZ_FR_A1", 1)
        SLZ_FR_A2 = New Schneelastzone("SLZ_FR_A2", 2)
        SLZ_FR_B1 = New Schneelastzone("SLZ_FR_B1", 3)
        SLZ_FR_B2 = New Schneelastzone("SLZ_FR_B2", 4)
        SLZ_FR_C1 = New Schneelastzone("SLZ_FR_C1", 5)
        SLZ_FR_C2 = New Schneelastzone("SLZ_FR_C2", 6)
        SLZ_FR_D = New Schneelastzone("SLZ_FR_D", 7)
        SLZ_FR_E = New Schneelastzone("SLZ_FR_E", 8)
        SLZ_TR_UNBEKANNT = New Schneelastzone("SLZ_TR_Unbekannt", 1)
        SLZ_TR_1 = New Schneelastzone("SLZ_TR_Zone_1", 1)
        SLZ_TR_2 = New Schneelastzone("SLZ_TR_Zone_2", 2)
        SLZ_TR_3 = New Schneelastzone("SLZ_TR_Zone_3", 3)
        SLZ_TR_4 = New Schneelastzone("SLZ_TR_Zone_4", 4)
        SLZ_AT_UNBEKANNT = New Schneelastzone("SLZ_AT_Unbekannt", 1)
        SLZ_AT_2A = New Schneelastzone("SLZ_AT_Zone_IIa", 1)
        SLZ_AT_2B = New Schneelastzone("SLZ_AT_Zone_IIb", 2)
        SLZ_AT_3 = New Schneelastzone("SLZ_AT_Zone_III", 3)
        SLZ_AT_4 = New Schneelastzone("SLZ_AT_Zone_IV", 4)
        SLZ_CH_UNBEKANNT = New Schneelastzone("SLZ_CH_Unbekannt", 1)
        SLZ_CH_1 = New Schneelastzone("SLZ_CH_Zone_1", 1)
        SLZ_CH_2 = New Schneelastzone("SLZ_CH_Zone_2", 2)
        SLZ_CH_3 = New Schneelastzone("SLZ_CH_Zone_3", 3)
        SLZ_CH_4 = New Schneelastzone("SLZ_CH_Zone_4", 4)
        SLZ_CH_5 = New Schneelastzone("SLZ_CH_Zone_5", 5)
        SLZ_UK_UNBEKANNT = New Schneelastzone("SLZ_UK_Unbekannt", 1)
        SLZ_UK_1 = New Schneelastzone("SLZ_UK_Zone_1", 1)
        SLZ_UK_2 = New Schneelastzone("SLZ_UK_Zone_2", 2)
        SLZ_UK_3 = New Schneelastzone("SLZ_UK_Zone_3", 3)
        SLZ_UK_4 = New Schneelastzone("SLZ_UK_Zone_4", 4)
        SLZ_UK_5 = New Schneelastzone("SLZ_UK_Zone_5", 5)
        SLZ_UK_6 = New Schneelastzone("SLZ_UK_Zone_6", 5)
        SLZ_ES_UNBEKANNT = New Schneelastzone("SLZ_ES_Unbekannt", 1)
        SLZ_ES_1 = New Schneelastzone("SLZ_ES_Zone_1", 1)
        SLZ_ES_2 = New Schneelastzone("SLZ_ES_Zone_2", 2)
        SLZ_ES_3 = New Schneelastzone("SLZ_ES_Zone_3", 3)
        SLZ_ES_4 = New Schneelastzone("SLZ_ES_Zone_4", 4)
        SLZ_ES_5 = New Schneelastzone("SLZ_ES_Zone_5", 5)
        SLZ_ES_6 = New Schneelastzone("SLZ_ES_Zone_6", 6)
        SLZ_ES_7 = New Schneelastzone("SLZ_ES_Zone_7", 7)
        SLZ_PL_UNBEKANNT = New Schneelastzone("SLZ_PL_Unbekannt", 1)
        SLZ_PL_1 = New Schneelastzone("SLZ_PL_Zone_1", 1)
        SLZ_PL_2 = New Schneelastzone("SLZ_PL_Zone_2", 2)
        SLZ_PL_3 = New Schneelastzone("SLZ_PL_Zone_3", 3)
        SLZ_PL_4 = New Schneelastzone("SLZ_PL_Zone_4", 4)
        SLZ_PL_5 = New Schneelastzone("SLZ_PL_Zone_5", 5)
        SLZ_BE_UNBEKANNT = New Schneelastzone("SLZ_BE_Unbekannt", 1)
        SLZ_BE_1 = New Schneelastzone("SLZ_BE_Zone_1", 1)
        SLZ_GR_UNBEKANNT = New Schneelastzone("SLZ_GR_Unbekannt", 1)
        SLZ_GR_1 = New Schneelastzone("SLZ_GR_Zone_1", 1)
        SLZ_GR_2 = New Schneelastzone("SLZ_GR_Zone_2", 2)
        SLZ_GR_3 = New Schneelastzone("SLZ_GR_Zone_3", 3)
        SLZ_LI_UNBEKANNT = New Schneelastzone("SLZ_LI_Unbekannt", 1)
        SLZ_LI_1 = New Schneelastzone("SLZ_LI_Zone_1", 1)
        SLZ_NL_UNBEKANNT = New Schneelastzone("SLZ_NL_Unbekannt", 1)
        SLZ_NL_1 = New Schneelastzone("SLZ_NL_Zone_1", 1)
        SLZ_SK_UNBEKANNT = New Schneelastzone("SLZ_SK_Unbekannt", 1)
        SLZ_SK_1 = New Schneelastzone("SLZ_SK_Zone_1", 1)
        SLZ_SK_2 = New Schneelastzone("SLZ_SK_Zone_2", 2)
        SLZ_SK_3 = New Schneelastzone("SLZ_SK_Zone_3", 3)
        SLZ_SK_4 = New Schneelastzone("SLZ_SK_Zone_4", 4)
        SLZ_SK_5 = New Schneelastzone("SLZ_SK_Zone_5", 5)
        ' Bound after all zone fields exist, so the first ToString call finds both the instances
        ' and the lookup in place.
        funcGetText = AddressOf Global.PVscout.Sprache.Sprache.getText
    End Sub

#Region "getterFunktionen"

    ''' <summary>
    ''' Liefert alle bekannten Schneelastzonen zurück
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastzonen() As Schneelastzone()
        ' Returns the German list, so a caller asking for all zones gets the six German entries
        ' with the placeholder at index 0.
        Return Schneelastzone.getSchneelastZonenDe()
    End Function
    ''' <summary>
    ''' Liefert alle Schneelastzonen für die Slowakei
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenSK() As Schneelastzone()
        ' A VB array bound of 5 gives six slots, indices 0 to 5. Each call allocates a new array,
        ' so a caller may reorder or overwrite it without affecting other callers, although the
        ' elements are the shared instances.
        Dim ret(5) As Schneelastzone
        ret(0) = SLZ_SK_UNBEKANNT
        ret(1) = SLZ_SK_1
        ret(2) = SLZ_SK_2
        ret(3) = SLZ_SK_3
        ret(4) = SLZ_SK_4
        ret(5) = SLZ_SK_5
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für die Niederlande
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenNL() As Schneelastzone()
        ' Bound 1 gives two slots: the placeholder and the single Dutch zone.
        Dim ret(1) As Schneelastzone
        ret(0) = SLZ_NL_UNBEKANNT
        ret(1) = SLZ_NL_1
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für Liechenstein
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenLI() As Schneelastzone()
        ' Same two-slot layout as the Dutch list: the placeholder, then the one zone.
        Dim ret(1) As Schneelastzone
        ret(0) = SLZ_LI_UNBEKANNT
        ret(1) = SLZ_LI_1
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für Griechenland
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenGR() As Schneelastzone()
        ' Bound 3 gives four slots, and for zones 1 to 3 the array index equals the zone value.
        Dim ret(3) As Schneelastzone
        ret(0) = SLZ_GR_UNBEKANNT
        ret(1) = SLZ_GR_1
        ret(2) = SLZ_GR_2
        ret(3) = SLZ_GR_3
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für Belgien
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenBE() As Schneelastzone()
        ' Two slots: the placeholder and the single Belgian zone.
        Dim ret(1) As Schneelastzone
        ret(0) = SLZ_BE_UNBEKANNT
        ret(1) = SLZ_BE_1
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für Polen
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenPL() As Schneelastzone()
        ' Six slots, with zones 1 to 5 stored at the index equal to their value.
        Dim ret(5) As Schneelastzone
        ret(0) = SLZ_PL_UNBEKANNT
        ret(1) = SLZ_PL_1
        ret(2) = SLZ_PL_2
        ret(3) = SLZ_PL_3
        ret(4) = SLZ_PL_4
        ret(5) = SLZ_PL_5
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für die Schweiz
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenCH() As Schneelastzone()
        ' Six slots in the same layout as the Polish list.
        Dim ret(5) As Schneelastzone
        ret(0) = SLZ_CH_UNBEKANNT
        ret(1) = SLZ_CH_1
        ret(2) = SLZ_CH_2
        ret(3) = SLZ_CH_3
        ret(4) = SLZ_CH_4
        ret(5) = SLZ_CH_5
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für Österreich
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenAT() As Schneelastzone()
        ' Five slots; the list starts at IIa, so index 1 holds the zone with value 1 and index 4
        ' the zone IV with value 4.
        Dim ret(4) As Schneelastzone
        ret(0) = SLZ_AT_UNBEKANNT
        ret(1) = SLZ_AT_2A
        ret(2) = SLZ_AT_2B
        ret(3) = SLZ_AT_3
        ret(4) = SLZ_AT_4
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für Deutschland
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenDe() As Schneelastzone()
        ' Six slots; 1a and 2a sit between the whole-numbered zones, so index and value coincide,
        ' e.g. SLZ_DE_2a at index 4 with value 4.
        Dim ret(5) As Schneelastzone
        ret(0) = SLZ_DE_UNBEKANNT
        ret(1) = SLZ_DE_1
        ret(2) = SLZ_DE_1a
        ret(3) = SLZ_DE_2
        ret(4) = SLZ_DE_2a
        ret(5) = SLZ_DE_3
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für die Türkei
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenTR() As Schneelastzone()
        ' Five slots, the placeholder followed by zones 1 to 4.
        Dim ret(4) As Schneelastzone
        ret(0) = SLZ_TR_UNBEKANNT
        ret(1) = SLZ_TR_1
        ret(2) = SLZ_TR_2
        ret(3) = SLZ_TR_3
        ret(4) = SLZ_TR_4
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für Italien
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenIT() As Schneelastzone()
        ' Four slots, the placeholder followed by zones 1 to 3.
        Dim ret(3) As Schneelastzone
        ret(0) = SLZ_IT_UNBEKANNT
        ret(1) = SLZ_IT_1
        ret(2) = SLZ_IT_2
        ret(3) = SLZ_IT_3
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für Frankreich
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenFR() As Schneelastzone()

        ' This list holds the Unbekannt zone plus A1, A2, B1, B2, C1, C2, D and E.
        Dim ret(8) As Schneelastzone
        ret(0) = SLZ_FR_UNBEKANNT
        ret(1) = SLZ_FR_A1
        ret(2) = SLZ_FR_A2
        ret(3) = SLZ_FR_B1
        ret(4) = SLZ_FR_B2
        ret(5) = SLZ_FR_C1
        ret(6) = SLZ_FR_C2
        ret(7) = SLZ_FR_D
        ret(8) = SLZ_FR_E
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für Großbritannien
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenUK() As Schneelastzone()
        ' Bound 6 gives seven slots, with the placeholder at index 0.
        Dim ret(6) As Schneelastzone
        ret(0) = SLZ_UK_UNBEKANNT
        ret(1) = SLZ_UK_1
        ret(2) = SLZ_UK_2
        ret(3) = SLZ_UK_3
        ret(4) = SLZ_UK_4
        ret(5) = SLZ_UK_5
        ret(6) = SLZ_UK_6
        Return ret
    End Function

    ''' <summary>
    ''' Liefert alle Schneelastzonen für Spanien
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function getSchneelastZonenES() As Schneelastzone()
        ' Bound 7 gives eight slots: the placeholder and zones 1 to 7, whose values match their
        ' index.
        Dim ret(7) As Schneelastzone
        ret(0) = SLZ_ES_UNBEKANNT
        ret(1) = SLZ_ES_1
        ret(2) = SLZ_ES_2
        ret(3) = SLZ_ES_3
        ret(4) = SLZ_ES_4
        ret(5) = SLZ_ES_5
        ret(6) = SLZ_ES_6
        ret(7) = SLZ_ES_7
        Return ret
    End Function

#End Region
#Region "XML-Serialisierung"
    ''' <summary>
    ''' Supplies no schema, so the serializer relies on ReadXml and WriteXml alone for the element
    ''' layout.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>
    ''' Reads the wrapper element the reader is positioned on, then its TextKey and Value children
    ''' in any order, and finally consumes the closing tag so the reader sits after this object. A
    ''' child that is absent leaves its field unchanged.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        ' Any exception while reading is caught and dropped below, leaving the fields as far as
        ' they had been read and the reader wherever it stopped.
        Try
            ' An empty wrapper such as <Zone/> has no end tag, so it is consumed as a whole and
            ' both fields keep their current values.
            If reader.IsEmptyElement Then
                reader.ReadElementString()
                Return
            End If
            Dim attrName As String
            Dim localName As String

            ' The wrapper's name is kept so the loop can recognise its own closing tag.
            attrName = reader.LocalName
            reader.ReadStartElement(attrName)
            ' The loop runs until the closing tag of the wrapper read above. Nested elements with
            ' the same local name would not end it early, because ReadElementString and Skip consume
            ' whole elements.
            While Not (reader.LocalName = attrName And reader.NodeType = Xml.XmlNodeType.EndElement)
                ' Only element nodes are dispatched; whitespace, comments and text are stepped
                ' over by the Read call further down.
                If reader.NodeType = Xml.XmlNodeType.Element Then
                    localName = reader.LocalName
                    If localName = "TextKey" Then
                        ' ReadElementString consumes the whole child including its end tag and
                        ' leaves the reader on the next node, so no extra Read is needed here.
                        m_TextKey = reader.ReadElementString()
                    ElseIf localName = "Value" Then
                        ' The text arrives as written by WriteXml, which produces it with
                        ' XmlConvert.ToString.
                        m_Value = Galnelio.Helper.XML.XMLStringToInt32(reader.ReadElementString(), 0)
                    Else
                        ' Unknown child elements are skipped, nested ones included.
                        reader.Skip()
                    End If
                ElseIf Not reader.Read() Then
                    ' Read returns False at the end of the input, and the method then returns
                    ' without reading any end tag.
                    Return
                End If
            End While
            ' Consumes the wrapper's closing tag so the enclosing deserialization continues at the
            ' next node.
            reader.ReadEndElement()

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Writes only the two child elements, while the wrapper element comes from the serializer,
    ''' which is the layout ReadXml expects. For SLZ_FR_B1 the output is
    ''' &lt;TextKey&gt;SLZ_FR_B1&lt;/TextKey&gt;&lt;Value&gt;3&lt;/Value&gt;.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        writer.WriteElementString("TextKey", m_TextKey)
        writer.WriteElementString("Value", Xml.XmlConvert.ToString(m_Value))
    End Sub
#End Region

#Region "object"


    ''' <summary>
    ''' Key for the display text, passed to funcGetText by ToString, and the part of identity that
    ''' Equals always checks.
    ''' </summary>
    Private m_TextKey As String
    ''' <summary>
    ''' Zone number within its country; a value of -1 or lower makes Equals ignore the value
    ''' entirely.
    ''' </summary>
    Private m_Value As Integer

    ''' <summary>
    ''' Stores key and value as given without validation, so a negative p_value turns the instance
    ''' into a key-only match under Equals.
    ''' </summary>
    Public Sub New(ByVal p_TextKey As String, ByVal p_value As Integer)
        m_Value = -1
        m_TextKey = p_TextKey
        m_Value = p_value

    End Sub


    ''' <summary>
    ''' Shadows Object.Equals(a, b), so unqualified Equals(x, y) calls inside this class resolve
    ''' here. The same reference or two Nothing arguments give True, and a single Nothing or
    ''' differing runtime types give False. Otherwise the text keys must match, and the values must
    ''' be equal or at least one must be -1 or lower. For example, a zone built with SLZ_DE_Zone_2
    ''' and -1 equals SLZ_DE_2, while one built with SLZ_DE_Zone_2 and 4 does not.
    ''' </summary>
    Public Overloads Shared Function Equals(ByVal objA As Object, ByVal objB As Object) As Boolean
        Dim slzA As Schneelastzone
        Dim slzB As Schneelastzone
        If objA Is objB Then
            Return True
        End If
        If objA Is Nothing Then
            Return False
        End If

        If objB IsNot Nothing Then
            ' Exact runtime types must match, so an instance of a derived type never equals a base
            ' instance.
            If objA.GetType.Equals(objB.GetType) Then
                If TypeOf (objA) Is Schneelastzone Then
                    slzA = CType(objA, Schneelastzone)
                Else
                    Return True
                End If
                slzB = CType(objB, Schneelastzone)
            Else
                Return False
            End If

        Else
            Return False
        End If

        If slzA.m_TextKey = slzB.m_TextKey Then
            ' A value of -1 or lower on either side acts as a wildcard, so the match then rests on
            ' the text key alone.
            If slzA.m_Value <= -1 OrElse slzB.m_Value <= -1 Then Return True
            If slzA.m_Value = slzB.m_Value Then Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Passes Me as the first argument to the shared overload; since Me is never Nothing, a Nothing
    ''' argument yields False.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return Equals(Me, obj)
    End Function

    ''' <summary>
    ''' A constant hash keeps hashing consistent with Equals, which can match instances with
    ''' different values through the -1 wildcard. As a result every instance hashes alike, and
    ''' hash-based lookups compare against all stored zones.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return 3652
    End Function

    Public Function Copy() As Schneelastzone
        Return New Schneelastzone(Me)
    End Function

    ''' <summary>
    ''' Both operators go through the shared Equals, so two Nothing operands compare equal and the
    ''' value wildcard applies here too.
    ''' </summary>
    Public Shared Operator =(ByVal objA As Schneelastzone, ByVal objB As Schneelastzone) As Boolean
        Return Equals(objA, objB)
    End Operator
    Public Shared Operator <>(ByVal objA As Schneelastzone, ByVal objB As Schneelastzone) As Boolean
        Return Not Equals(objA, objB)
    End Operator

    ''' <summary>
    ''' The zone number within its country, as passed to the constructor or read from XML; every
    ''' placeholder built by the shared constructor reports 1.
    ''' </summary>
    Public Function getValue() As Integer
        Return m_Value
    End Function
    Public Function getTextKey() As String
        Return m_TextKey
    End Function
    ''' <summary>
    ''' Looks the text key up through funcGetText; SLZ_DE_2, for example, passes SLZ_DE_Zone_2, and
    ''' the result is whatever the delegate currently returns for it.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return funcGetText(m_TextKey)
    End Function

    ''' <summary>
    ''' Only the five German zones produce a text, and every other zone, the German placeholder
    ''' included, gets an empty string. The &amp; operator turns the Double into text using the
    ''' current culture, so 0.65 can appear as 0,65. Because Equals is used, a deserialized zone
    ''' with the same key and value, or with value -1, also matches.
    ''' </summary>
    Public Function getReferenzWert() As String
        If Equals(Me, SLZ_DE_1) Then
            Return "Referenzwert: " & 0.65 & " kN/m²"
        ElseIf Equals(Me, SLZ_DE_1a) Then
            Return "Referenzwert: " & 0.81 & " kN/m²"
        ElseIf Equals(Me, SLZ_DE_2) Then
            Return "Referenzwert: " & 0.85 & " kN/m²"
        ElseIf Equals(Me, SLZ_DE_2a) Then
            Return "Referenzwert: " & 1.06 & " kN/m²"
        ElseIf Equals(Me, SLZ_DE_3) Then
            Return "Referenzwert: " & 1.1 & " kN/m²"
        Else
            Return String.Empty
        End If
    End Function

#End Region

    ''' <summary>
    ''' Tests the argument with Equals against the placeholders of Germany, France, Italy,
    ''' Switzerland, Spain, Turkey, Austria and Poland in turn. Since the text keys must match,
    ''' SLZ_DE_1 is not reported even though it shares value 1 with SLZ_DE_UNBEKANNT, while a zone
    ''' built with key SLZ_DE_Unbekannt and value -1 is reported. A Nothing argument gives False,
    ''' because Equals returns False when only one side is Nothing.
    ''' </summary>
    Public Shared Function isSlzUnbekannt(ByVal p_Slz As Schneelastzone) As Boolean
        If Equals(p_Slz, SLZ_DE_UNBEKANNT) Then
            Return True
        ElseIf Equals(p_Slz, SLZ_FR_UNBEKANNT) Then
            Return True
        ElseIf Equals(p_Slz, SLZ_IT_UNBEKANNT) Then
            Return True
        ElseIf Equals(p_Slz, SLZ_CH_UNBEKANNT) Then
            Return True
        ElseIf Equals(p_Slz, SLZ_ES_UNBEKANNT) Then
            Return True
        ElseIf Equals(p_Slz, SLZ_TR_UNBEKANNT) Then
            Return True
        ElseIf Equals(p_Slz, SLZ_AT_UNBEKANNT) Then
            Return True
        ElseIf Equals(p_Slz, SLZ_PL_UNBEKANNT) Then
            Return True
        Else
            Return False
        End If
    End Function


End Class
End Namespace
