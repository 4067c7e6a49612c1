Namespace Data

Partial Class DreieckRechterWinkelRechtsUnten

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_DreieckRechterWinkelRechtsUnten As DreieckRechterWinkelRechtsUnten)
        MyBase.New(p_DreieckRechterWinkelRechtsUnten)
        m_G_Grundlinie_m = p_DreieckRechterWinkelRechtsUnten.m_G_Grundlinie_m
        m_H_Hoehe_m = p_DreieckRechterWinkelRechtsUnten.m_H_Hoehe_m
    End Sub

End Class

End Namespace
