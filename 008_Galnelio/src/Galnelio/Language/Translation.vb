Namespace Galnelio.Language
    ''' <summary>
    ''' Die Übersetzung eines Textes (Translation.getTranslation, Translation.Language): der Text
    ''' des Schlüssels durch Galnelio.Sprache.Sprache.getText.
    ''' </summary>
    Public NotInheritable Class Translation

        Private Sub New()
        End Sub

        Public Shared Function getTranslation(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function

        Public Shared Function Language(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function

    End Class
End Namespace
