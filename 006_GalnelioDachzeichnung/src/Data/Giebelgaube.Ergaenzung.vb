Namespace Data

Partial Class Giebelgaube

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Giebelgaube As Giebelgaube)
        MyBase.New(p_Giebelgaube)
        m_a_Breite_m = p_Giebelgaube.m_a_Breite_m
        m_d_Schraege_m = p_Giebelgaube.m_d_Schraege_m
        m_h_Hoehe_m = p_Giebelgaube.m_h_Hoehe_m
    End Sub

End Class

End Namespace
