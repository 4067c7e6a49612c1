Namespace GalnelioInterface

    ''' <summary>
    ''' Die festen Texte der Ertragsrohdaten (ALVAVEL.Ertrag.Rohdaten): Knoten- und Attributnamen der
    ''' XML-Datei, der Aufruf, der die Monatsnamen liefert, und die Ersetzungen der Umlaute, damit ein
    ''' Monatsname als Attributname taugt. ReadXml und WriteXml lesen beide von hier.
    ''' </summary>
    Friend NotInheritable Class TranslationResource

        Private Sub New()
        End Sub

        Friend Const ALVAVEL_Rohdaten_xml_Node_Rohdaten As String = "Rohdaten"
        Friend Const ALVAVEL_Rohdaten_xml_Attr_Id As String = "Id"
        Friend Const ALVAVEL_Rohdaten_xml_Attr_Laengengrad As String = "Laengengrad"
        Friend Const ALVAVEL_Rohdaten_xml_Attr_Breitengrad As String = "Breitengrad"
        Friend Const ALVAVEL_Rohdaten_xml_Attr_HNN As String = "HNN"
        Friend Const ALVAVEL_Rohdaten_xml_Attr_Temperaturzone As String = "Temperaturzone"
        Friend Const ALVAVEL_Rohdaten_xml_Attr_Truebungszone As String = "Truebungszone"
        Friend Const ALVAVEL_Rohdaten_xml_Attr_Zeitzone As String = "Zeitzone"
        ''' <summary>Attributname der Einstrahlung eines Monats ({0}: Monatsname).</summary>
        Friend Const ALVAVEL_Rohdaten_xml_Attr_IDFormat As String = "Einstrahlung{0}"
        ''' <summary>Attributname der Temperatur eines Monats ({0}: Monatsname).</summary>
        Friend Const ALVAVEL_Rohdaten_xml_Attr_TemperaturFormat As String = "Temperatur{0}"

        ''' <summary>Die Monatsnamen kommen aus CultureInfo("de-DE").DateTimeFormat.GetMonthName(n).</summary>
        Friend Const ALVAVEL_Ertrag_Rohdaten_readXML_CultureInfo As String = "de-DE"
        Friend Const ALVAVEL_Ertrag_Rohdaten_readXML_Property As String = "DateTimeFormat"
        Friend Const ALVAVEL_Ertrag_Rohdaten_readXML_ToString As String = "GetMonthName"

        Friend Const ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceStringAe As String = "ä"
        Friend Const ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceWithAe As String = "ae"
        Friend Const ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceStringOe As String = "ö"
        Friend Const ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceWithOe As String = "oe"
        Friend Const ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceStringUe As String = "ü"
        Friend Const ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceWithUe As String = "ue"
        Friend Const ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceStringss As String = "ß"
        Friend Const ALVAVEL_Ertrag_Rohdaten_ReplaceUmlaute_ReplaceWithss As String = "ss"

    End Class

End Namespace
