Namespace Galnelio.Sprache
    ''' <summary>
    ''' Die Texte der eingestellten Sprache unter dem Namen Texte: jeder Schlüssel durch
    ''' Sprache.getText.
    ''' </summary>
    Public NotInheritable Class Texte

        Private Sub New()
        End Sub

        Public Shared Function getText(ByVal p_TextKey As String) As String
            Return Sprache.getText(p_TextKey)
        End Function

    End Class
End Namespace
