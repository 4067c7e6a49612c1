Imports Calnovia.Montagesysteme.Eingangswerte
Imports Calnovia.Montagesysteme.Ausgangswerte

Namespace Montagesysteme.Auflastberechnung
    ''' <summary>
    ''' Entry point of the AluGrid ballast calculation for the main program. Each call hands the
    ''' configuration to a new Calnovia instance, so every call returns its own result object.
    ''' </summary>
    Public Class Auflastberechnung

        Public Shared Function Berechne(ByVal p_Konfiguration As IKonfigurationAluGrid) As IErgebnisAluGrid
            Return New Global.Calnovia.Montagesysteme.Calnovia().Berechne(p_Konfiguration)
        End Function

    End Class
End Namespace
