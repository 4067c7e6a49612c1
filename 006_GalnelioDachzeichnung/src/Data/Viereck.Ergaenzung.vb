Namespace Data

Partial Class Viereck

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Viereck As Viereck)
        MyBase.New(p_Viereck)
        m_B_Breite_m = p_Viereck.m_B_Breite_m
        m_T_Tiefe_m = p_Viereck.m_T_Tiefe_m
    End Sub

End Class

End Namespace
