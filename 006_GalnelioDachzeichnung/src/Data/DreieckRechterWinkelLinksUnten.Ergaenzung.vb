Namespace Data

Partial Class DreieckRechterWinkelLinksUnten

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_DreieckRechterWinkelLinksUnten As DreieckRechterWinkelLinksUnten)
        MyBase.New(p_DreieckRechterWinkelLinksUnten)
        m_G_Grundlinie_m = p_DreieckRechterWinkelLinksUnten.m_G_Grundlinie_m
        m_H_Hoehe_m = p_DreieckRechterWinkelLinksUnten.m_H_Hoehe_m
    End Sub

End Class

End Namespace
