Namespace My.Resources

    ''' <summary>
    ''' Stands in for the hidden menu texts: LRsn returns its number as text and decodes nothing.
    ''' </summary>
    Friend Class strLinkeMenues
        Friend Shared Function LRsn(ByVal p_Nummer As Integer) As String
            Return p_Nummer.ToString()
        End Function
    End Class

End Namespace
