''' <summary>
''' Texte der eingestellten Sprache zu einem Textschlüssel (der Quicktip der Modulauswahl).
''' </summary>
Public NotInheritable Class ModLanguage

    Private Sub New()
    End Sub

    Public Shared Function GetString(ByVal p_TextKey As String) As String
        Return Global.PVscout.Sprache.Sprache.getText(p_TextKey)
    End Function

    ' A hidden text by its number: decodes nothing, gives the number as text, as a valid XML name
    ' (XmlConvert.EncodeLocalName): IXRATEC's ReJectBaSuedAufstaenderung writes its elements under it.
    Public Shared Function getLanguageStringStatic(ByVal p_Nummer As Integer) As String
        Return Global.System.Xml.XmlConvert.EncodeLocalName(p_Nummer.ToString())
    End Function

End Class
