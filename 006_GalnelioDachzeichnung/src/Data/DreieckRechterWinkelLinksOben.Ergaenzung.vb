Namespace Data

Partial Class DreieckRechterWinkelLinksOben

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_DreieckRechterWinkelLinksOben As DreieckRechterWinkelLinksOben)
        MyBase.New(p_DreieckRechterWinkelLinksOben)
        m_G_Grundlinie_m = p_DreieckRechterWinkelLinksOben.m_G_Grundlinie_m
        m_H_Hoehe_m = p_DreieckRechterWinkelLinksOben.m_H_Hoehe_m
    End Sub

End Class

End Namespace
