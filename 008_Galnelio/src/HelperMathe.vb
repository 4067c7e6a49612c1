''' <summary>
''' Kleine Rechenhilfen der Modulfelder.
''' </summary>
Public Module HelperMathe

    ''' <summary>
    ''' Liegt p_Wert zwischen p_Anfang und p_Ende (Grenzen eingeschlossen)?
    ''' </summary>
    Public Function liegtZwischen(ByVal p_Anfang As Double, ByVal p_Ende As Double, ByVal p_Wert As Double) As Boolean
        Return p_Wert >= p_Anfang AndAlso p_Wert <= p_Ende
    End Function

End Module
