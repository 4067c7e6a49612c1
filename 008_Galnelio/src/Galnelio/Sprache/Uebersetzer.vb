Namespace Galnelio.Sprache
    ''' <summary>
    ''' Die Texte der eingestellten Sprache unter dem Namen Uebersetzer: Text liefert den Text
    ''' einer Textnummer oder eines Schlüssels durch Sprache.getText.
    ''' </summary>
    Public NotInheritable Class Uebersetzer

        Private Sub New()
        End Sub

        Public Shared Function Text(ByVal p_TextNr As Integer) As String
            Return Sprache.getText(p_TextNr)
        End Function

        Public Shared Function Text(ByVal p_TextKey As String) As String
            Return Sprache.getText(p_TextKey)
        End Function

    End Class
End Namespace
