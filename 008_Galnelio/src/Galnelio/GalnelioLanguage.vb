Namespace Galnelio

    ''' <summary>
    ''' Versteckte Texte des Programms, über ihre Nummer angefragt.
    ''' </summary>
    Public Class GalnelioLanguage

        ' Ein versteckter Text über seine Nummer: entschlüsselt nichts, gibt die Nummer als Text.
        Public Shared Function getGalnelioSprache(ByVal p_Nummer As Integer) As String
            Return p_Nummer.ToString()
        End Function

    End Class

End Namespace
