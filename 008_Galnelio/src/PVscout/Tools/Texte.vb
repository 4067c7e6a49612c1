Namespace PVscout.Tools

    ''' <summary>
    ''' Stands for the lookup of the code's hidden strings that PVscout/ModPVscout.7 reads by number.
    ''' It decodes nothing: the number is returned as text.
    ''' </summary>
    Public Module Texte

        Public Function GetString(ByVal p_Nummer As Integer) As String
            Return CStr(p_Nummer)
        End Function

    End Module

End Namespace
