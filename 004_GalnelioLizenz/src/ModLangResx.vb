''' <summary>
''' Schlüssel der Texte des Aktivierungsassistenten in den Sprachdateien.
''' </summary>
Friend Module ModLangResx
    ''' <summary>
    ''' Each key's text equals its constant's name, so the language files must hold the translation
    ''' under exactly that name.
    ''' </summary>
    Friend Const Windeklein_Verbindung_wird_hergestellt As String = "Windeklein_Verbindung_wird_hergestellt"
    Friend Const STEXT_LBL_SERIENNUMMER As String = "STEXT_LBL_SERIENNUMMER"
    Friend Const STEXT_LBL_SERIENNUMMER_HINWEIS As String = "STEXT_LBL_SERIENNUMMER_HINWEIS"
    Friend Const STEXT_CB_SERIENNUMMER_SPEICHERN As String = "STEXT_CB_SERIENNUMMER_SPEICHERN"
    Friend Const STEXT_HEADLINE As String = "STEXT_HEADLINE"
End Module
