Namespace r3a7Jn5eyWbdTV7cy4

    ''' <summary>
    ''' Stands for the lookup of the code's hidden strings. It decodes nothing: the number is
    ''' returned as text.
    ''' </summary>
    Public Class EF1Gv3qoSdtl92ZOCB

        Public Shared Function U8IPZoo1I(ByVal p_Nummer As Integer) As String
            Return CStr(p_Nummer)
        End Function

    End Class

End Namespace
