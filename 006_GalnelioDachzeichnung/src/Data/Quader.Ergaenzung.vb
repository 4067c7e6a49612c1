Namespace Data

Partial Class Quader

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Quader As Quader)
        MyBase.New(p_Quader)
        m_a_Breite_m = p_Quader.m_a_Breite_m
        m_b_Tiefe_m = p_Quader.m_b_Tiefe_m
        m_h_Hoehe_m = p_Quader.m_h_Hoehe_m
        m_SoAufFlachdach = p_Quader.m_SoAufFlachdach
    End Sub

End Class

End Namespace
