Namespace Galnelio.Standort.Typ

    ''' <summary>Eine Windlastzone, wie die Windlastberechnungen sie als Kennzahl (getValue) nehmen.</summary>
    Public Class Windlastzonen

        Public ReadOnly Property Windlastzone As Windlastzone

        Public Sub New(ByVal p_Windlastzone As Windlastzone)
            Windlastzone = p_Windlastzone
        End Sub

        Public Shared Widening Operator CType(ByVal p_Windlastzonen As Windlastzonen) As Integer
            Return p_Windlastzonen.Windlastzone.getValue()
        End Operator

    End Class

End Namespace
