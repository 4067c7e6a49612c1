Namespace PVscout.Sprache

    ''' <summary>
    ''' Texte des Hauptprogramms: dieselben Texte wie Galnelio.Sprache.Sprache.
    ''' </summary>
    Public NotInheritable Class Sprache

        Private Sub New()
        End Sub

        Public Shared Function getText(ByVal p_TextKey As String) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextKey)
        End Function

        Public Shared Function getText(ByVal p_TextNr As Integer) As String
            Return Galnelio.Sprache.Sprache.getText(p_TextNr)
        End Function

        ''' <summary>Verborgener Text: entschlüsselt nichts, gibt die Nummer als Text zurück.</summary>
        Public Shared Function U8IPZoo1I(ByVal p_Nr As Integer) As String
            Return p_Nr.ToString()
        End Function

    End Class

End Namespace
