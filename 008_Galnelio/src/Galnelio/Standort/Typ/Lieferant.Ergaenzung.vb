Namespace Galnelio.Standort.Typ

    Partial Public Class Lieferant

        Public Sub New(ByVal p_TextKey As String, ByVal p_Key As String)
            m_TextKey = p_TextKey
            m_Key = p_Key
        End Sub

    End Class

End Namespace
