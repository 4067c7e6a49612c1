Namespace Data

Partial Class DreieckGleichschenkling

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_DreieckGleichschenkling As DreieckGleichschenkling)
        MyBase.New(p_DreieckGleichschenkling)
        m_G_Grundlinie_m = p_DreieckGleichschenkling.m_G_Grundlinie_m
        m_H_Hoehe_m = p_DreieckGleichschenkling.m_H_Hoehe_m
    End Sub

End Class

End Namespace
