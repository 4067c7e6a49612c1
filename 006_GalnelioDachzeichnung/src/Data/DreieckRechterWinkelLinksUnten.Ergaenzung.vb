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

    ''' <summary>
    ''' Aus dem Aufrufer geschrieben (008 GUI/PVGenerator/UserStoerobjekt.2, ErstelleDisturbObject): der Dachausschnitt
    ''' ab dem Startpunkt (m) mit Grundlinie a und Höhe b (m); die Ecken legt erzeugeEckpunkte_m.
    ''' </summary>
    Public Sub New(ByVal p_ID As Integer, ByVal p_Name As String, ByVal p_startX_m As Decimal, ByVal p_startY_m As Decimal, ByVal p_G_Grundlinie_m As Decimal, ByVal p_H_Hoehe_m As Decimal)
        MyBase.New(p_ID, p_Name, Nothing, False, p_startX_m, p_startY_m)
        m_G_Grundlinie_m = p_G_Grundlinie_m
        m_H_Hoehe_m = p_H_Hoehe_m
        erzeugeEckpunkte_m(CSng(p_startX_m), CSng(p_startY_m))
    End Sub

End Class

End Namespace
