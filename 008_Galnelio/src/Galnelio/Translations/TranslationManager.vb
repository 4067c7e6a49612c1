Namespace Galnelio.Translations

    ''' <summary>
    ''' Übersetzt einen Textschlüssel in die eingestellte Sprache (Tooltips des Wechselrichterfilters,
    ''' UserFilterWechselrichter.11), wie ModUebersetzen.Uebersetzen.
    ''' </summary>
    Public NotInheritable Class TranslationManager

        Public Shared Function Translate(ByVal p_TextKey As String) As String
            Return Uebersetzen(p_TextKey)
        End Function

    End Class

End Namespace
