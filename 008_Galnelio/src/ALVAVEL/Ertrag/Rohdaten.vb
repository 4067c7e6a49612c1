' Holds one record of an identifier, three Double values, three zone strings and two tables keyed
' 1 to 12, and converts it to and from a single XML element through IXmlSerializable. ReadXml and
' WriteXml build the per-entry attribute names the same way: for each index 1 to 12 they derive a
' text through late-bound calls on a culture object, pass it through ReplaceUmlaute and insert it
' into two format strings. Every name comes from the shared resource class, so a file reads back
' only with the same resources it was written with.
Imports System.Xml.Schema
Imports System.Xml.Serialization
Imports System.Xml

Namespace ALVAVEL.Ertrag
Public Class Rohdaten
    Implements IXmlSerializable

    Public Property Id As String
    Public Property Breitengrad As Double
    Public Property Laengengrad As Double
    Public Property HNN As Double
    Public Property Temperaturzone As String
    Public Property Truebungszone As String
    Public Property Zeitzone As String
    ''' <summary>
    ''' Both tables are expected to hold exactly the keys 1 to 12, because WriteXml looks up each of
    ''' those keys and ReadXml adds each of them.
    ''' </summary>
    Public Property Einstrahlungen As Dictionary(Of Integer, Double)
    Public Property Temperaturen As Dictionary(Of Integer, Double)

    ''' <summary>
    ''' Strings start empty rather than Nothing, so WriteXml can run before ReadXml. The
    ''' dictionaries start empty, though, so WriteXml still fails at its first lookup until all
    ''' twelve keys are filled.
    ''' </summary>
    Public Sub New()
        Id = String.Empty
        Breitengrad = 0
        Laengengrad = 0
        HNN = 0
        Temperaturzone = String.Empty
        Truebungszone = String.Empty
        Zeitzone = String.Empty

        Einstrahlungen = New Dictionary(Of Integer, Double)
        Temperaturen = New Dictionary(Of Integer, Double)
    End Sub

    ''' <summary>
    ''' Always throws, so no schema is available from this type.
    ''' </summary>
    Function GetSchema() As XmlSchema Implements IXmlSerializable.GetSchema
        Throw New NotImplementedException
    End Function

    Public Sub ReadXml(ByVal p_Reader As System.Xml.XmlReader) Implements IXmlSerializable.ReadXml
        ' Typed as Object so that CallByName can reach members whose names are only known from the
        ' resource strings at run time.
        Dim cultureInfo As Object = New System.Globalization.CultureInfo(GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_readXML_CultureInfo)

        ' The reader is not advanced: all values are taken as attributes of the node it currently
        ' stands on.
        With p_Reader
            Me.Id = .GetAttribute(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_Id)
            ' A missing attribute gives Nothing from GetAttribute, and the conversion then fails
            ' with an exception. XmlConvert parses culture-invariantly, so "52.5" reads as 52.5
            ' whatever the thread culture.
            Me.Laengengrad = XmlConvert.ToDouble(.GetAttribute(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_Laengengrad))
            Me.Breitengrad = XmlConvert.ToDouble(.GetAttribute(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_Breitengrad))
            Me.HNN = XmlConvert.ToDouble(.GetAttribute(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_HNN))
            Me.Temperaturzone = .GetAttribute(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_Temperaturzone)
            Me.Truebungszone = .GetAttribute(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_Truebungszone)
            Me.Zeitzone = .GetAttribute(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_Zeitzone)

            Dim anzahl As Integer = 0
            Dim monat As String = Nothing
            Dim keyEinstrahlung As String = Nothing
            Dim keyTemperatur As String = Nothing

            anzahl = 0
            ' anzahl runs from 0 to 11 and the dictionary key is anzahl + 1, so for example the
            ' pass with anzahl = 0 fills key 1 and the last pass fills key 12.
            While (anzahl <= 11)
                ' Reads a resource-named property of the culture object, then calls a
                ' resource-named method on the result with the index 1 to 12, and converts the
                ' returned value to a string.
                monat = CStr(CallByName(CallByName(cultureInfo, GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_readXML_Property, CallType.Get), GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_readXML_ToString, CallType.Method, anzahl + 1))
                monat = ReplaceUmlaute(monat)
                ' The text derived above becomes argument {0} of each format, so the two attribute
                ' names differ only in their format strings.
                keyEinstrahlung = String.Format(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_IDFormat, monat)
                keyTemperatur = String.Format(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_TemperaturFormat, monat)

                'Einstrahlung lesen
                Me.Einstrahlungen.Add(anzahl + 1, XmlConvert.ToDouble(.GetAttribute(keyEinstrahlung)))

                'Temperaturen lesen
                Me.Temperaturen.Add(anzahl + 1, XmlConvert.ToDouble(.GetAttribute(keyTemperatur)))

                anzahl = anzahl + 1
            End While
        End With
    End Sub

    ''' <summary>
    ''' Applies four resource-defined replacements in a fixed order, each working on the previous
    ''' result. A Nothing argument raises an exception at the first Replace.
    ''' </summary>
    Public Shared Function ReplaceUmlaute(ByVal p_String As String) As String
        Return p_String.Replace(GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceStringAe, GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceWithAe) _
                                    .Replace(GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceStringOe, GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceWithOe) _
                                    .Replace(GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceStringUe, GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceWithUe) _
                                    .Replace(GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceStringss, GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceWithss)
    End Function

    ''' <summary>
    ''' Writes its own enclosing element around the attributes and mirrors the ReadXml loop, so the
    ''' attribute names match only when both use the same resources.
    ''' </summary>
    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IXmlSerializable.WriteXml
        Dim cultureInfo As Object = New Globalization.CultureInfo(GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_readXML_CultureInfo)

        With writer
            .WriteStartElement(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Node_Rohdaten)
            .WriteAttributeString(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_Id, Me.Id)
            .WriteAttributeString(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_Laengengrad, XmlConvert.ToString(Me.Laengengrad))
            .WriteAttributeString(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_Breitengrad, XmlConvert.ToString(Me.Breitengrad))
            .WriteAttributeString(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_HNN, XmlConvert.ToString(Me.HNN))

            .WriteAttributeString(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_Temperaturzone, Me.Temperaturzone)
            .WriteAttributeString(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_Truebungszone, Me.Truebungszone)
            .WriteAttributeString(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_Zeitzone, Me.Zeitzone)


            Dim anzahl As Integer = 0
            Dim monat As String = Nothing
            Dim keyEinstrahlung As String = Nothing
            Dim keyTemperatur As String = Nothing

            anzahl = 0
            While (anzahl <= 11)
                monat = CStr(CallByName(CallByName(cultureInfo, GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_readXML_Property, CallType.Get), GalnelioInterface.TranslationResource.ALVAVEL_Ertrag_Rohdaten_readXML_ToString, CallType.Method, anzahl + 1))
                monat = ReplaceUmlaute(monat)
                keyEinstrahlung = String.Format(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_IDFormat, monat)
                keyTemperatur = String.Format(GalnelioInterface.TranslationResource.ALVAVEL_Rohdaten_xml_Attr_TemperaturFormat, monat)

                ' Item throws KeyNotFoundException if a key between 1 and 12 is absent.
                ' XmlConvert.ToString writes a culture-invariant form that ReadXml can parse back.
                .WriteAttributeString(keyEinstrahlung, XmlConvert.ToString(Me.Einstrahlungen.Item(anzahl + 1)))
                .WriteAttributeString(keyTemperatur, XmlConvert.ToString(Me.Temperaturen.Item(anzahl + 1)))

                anzahl = anzahl + 1
            End While

            .WriteEndElement()
        End With
    End Sub
End Class
End Namespace
