Namespace Galnelio.WetterdatenSynthese

    ''' <summary>
    ''' Die Trübungszone eines Standorts, wie die Parameter der Zeitschritt-Synthese sie tragen.
    ''' </summary>
    Public Class Truebungszone

        ''' <summary>Die Nummer der Zone (ModPVscout.79 ruft die Zone mit ihrer Nummer ab).</summary>
        Public Property Zone As Integer

        ''' <summary>Die Trübungszone mit der Nummer p_Zone.</summary>
        Public Shared Function getTruebungszone(ByVal p_Zone As Integer) As Truebungszone
            Return New Truebungszone With {.Zone = p_Zone}
        End Function

    End Class

End Namespace
