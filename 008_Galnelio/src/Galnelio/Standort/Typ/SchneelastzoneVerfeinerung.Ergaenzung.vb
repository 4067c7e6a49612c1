' Gives the snow load zone refinement a constructor that takes its text key and integer value.
Namespace Galnelio.Standort.Typ

    Partial Public Class SchneelastzoneVerfeinerung

        Public Sub New(ByVal p_TextKey As String, ByVal p_Value As Integer)
            m_TextKey = p_TextKey
            m_Value = p_Value
        End Sub

    End Class

End Namespace
