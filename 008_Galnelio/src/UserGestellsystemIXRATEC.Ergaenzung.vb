Partial Public Class UserGestellsystemIXRATEC

    ''' <summary>
    ''' Textschlüssel der Texte, die die Auswahllisten dieser Seite anzeigen (SchienenlaengenAuswahl: die Einheit
    ''' hinter der Schienenlänge).
    ''' </summary>
    Friend Enum TextKey
        Einheit_cm
    End Enum

    ''' <summary>
    ''' Der Text zum Textschlüssel in der eingestellten Sprache (der Name des Schlüssels ist der Sprachschlüssel).
    ''' </summary>
    Friend Shared Function getPlanbuildString(ByVal p_TextKey As TextKey) As String
        Return Galnelio.Sprache.Sprache.getText(p_TextKey.ToString())
    End Function

End Class
