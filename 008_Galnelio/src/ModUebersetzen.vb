''' <summary>
''' Übersetzt einen Textschlüssel in die eingestellte Sprache (Tooltips und Menütexte der Dialoge).
''' </summary>
Module ModUebersetzen

    Public Function Uebersetzen(ByVal p_TextKey As String) As String
        Return PVscout.Sprache.Sprache.getText(p_TextKey)
    End Function

    ''' <summary>
    ''' Derselbe Schlüssel-Übersetzer unter dem Namen, den die Auslegungs- und Generator-Seiten rufen.
    ''' </summary>
    Public Function Uebersetze(ByVal p_TextKey As String) As String
        Return Uebersetzen(p_TextKey)
    End Function

End Module
