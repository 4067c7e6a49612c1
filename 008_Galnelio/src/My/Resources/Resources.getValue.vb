Namespace My.Resources

    Partial Friend Module Resources

        ''' <summary>
        ''' Steht für die Suche der verborgenen Texte nach Nummer; es wird nichts entschlüsselt, die
        ''' Nummer wird als Text zurückgegeben.
        ''' </summary>
        Friend Function getValue(ByVal p_Nummer As Integer) As String
            Return CStr(p_Nummer)
        End Function

    End Module

End Namespace
