Namespace Galnelio.Standort.Typ

    ''' <summary>Eine Geländekategorie mit ihrer Verfeinerung, wie die Windlastberechnungen sie als Kennzahl (getValue) nehmen.</summary>
    Public Class Gelaendekategorien

        Public ReadOnly Property Gelaendekategorie As Gelaendekategorie
        Public ReadOnly Property Verfeinerung As GelaendekategorieVerfeinerung

        Public Sub New(ByVal p_Gelaendekategorie As Gelaendekategorie, ByVal p_Verfeinerung As GelaendekategorieVerfeinerung)
            Gelaendekategorie = p_Gelaendekategorie
            Verfeinerung = p_Verfeinerung
        End Sub

        Public Shared Widening Operator CType(ByVal p_Gelaendekategorien As Gelaendekategorien) As Integer
            Return p_Gelaendekategorien.Gelaendekategorie.getValue()
        End Operator

    End Class

End Namespace
