Namespace Global.Localize

    ''' <summary>
    ''' Texte, die der Designer über ihre Nummer einsetzt.
    ''' </summary>
    Public Class ReturnTranslation

        ''' <summary>
        ''' Steht für die Suche der verborgenen Texte nach Nummer; es wird nichts entschlüsselt, die
        ''' Nummer wird als Text zurückgegeben.
        ''' </summary>
        Public Shared Function getTranslation(ByVal p_Nummer As Integer) As String
            Return CStr(p_Nummer)
        End Function

    End Class

End Namespace
