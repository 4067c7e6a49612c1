Namespace Data

Partial Class DreieckRechterWinkelRechtsOben

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_DreieckRechterWinkelRechtsOben As DreieckRechterWinkelRechtsOben)
        MyBase.New(p_DreieckRechterWinkelRechtsOben)
        m_G_Grundlinie_m = p_DreieckRechterWinkelRechtsOben.m_G_Grundlinie_m
        m_H_Hoehe_m = p_DreieckRechterWinkelRechtsOben.m_H_Hoehe_m
    End Sub

End Class

End Namespace
