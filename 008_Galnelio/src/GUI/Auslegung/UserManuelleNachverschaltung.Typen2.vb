Namespace Galnelio.Auslegung
    Partial Public Class Verschaltung
        ''' <summary>Geschrieben nach den Aufrufern (GUI/Auslegung/UserManuelleNachverschaltung.11.vb): das Dach (seine ID) der Klemme p_Index.</summary>
        Default Public ReadOnly Property Item(ByVal p_Index As Integer) As Integer
            Get
                Return getDachVonASKIndex(p_Index)
            End Get
        End Property
    End Class
End Namespace
