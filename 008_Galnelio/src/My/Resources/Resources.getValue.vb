Namespace My.Resources

    Partial Friend Module Resources

        ''' <summary>
        ''' Verdeckter Textzugriff über eine Nummer; gibt die Nummer als Text zurück und entschlüsselt nichts.
        ''' </summary>
        Friend Function getValue(ByVal p_Index As Integer) As String
            Return p_Index.ToString()
        End Function

    End Module

End Namespace
