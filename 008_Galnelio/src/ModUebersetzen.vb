''' <summary>
''' Übersetzt einen Textschlüssel in die eingestellte Sprache (Tooltips und Menütexte der Dialoge).
''' </summary>
Module ModUebersetzen

    Public Function Uebersetzen(ByVal p_TextKey As String) As String
        Return PVscout.Sprache.Sprache.getText(p_TextKey)
    End Function

End Module
