' Builds a SolarthermieAnlage empty, as a copy of another, or from ID, name, picture, start point
' and width, depth and height in m.
Namespace Data

Partial Class SolarthermieAnlage

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_SolarthermieAnlage As SolarthermieAnlage)
        ' Copies width, depth and height after the base copy; this constructor lays no corners
        ' itself.
        MyBase.New(p_SolarthermieAnlage)
        m_a_Breite_m = p_SolarthermieAnlage.m_a_Breite_m
        m_b_Tiefe_m = p_SolarthermieAnlage.m_b_Tiefe_m
        m_h_Hoehe_m = p_SolarthermieAnlage.m_h_Hoehe_m
    End Sub

    Public Sub New(ByVal p_ID As Integer, ByVal p_Name As String, ByVal p_Bild As Image, ByVal p_BildAnzeigen As Boolean, ByVal p_startX_m As Decimal, ByVal p_startY_m As Decimal, ByVal p_a_Breite_m As Decimal, ByVal p_b_Tiefe_m As Decimal, ByVal p_h_Hoehe_m As Decimal)
        MyBase.New(p_ID, p_Name, p_Bild, p_BildAnzeigen, p_startX_m, p_startY_m)
        m_a_Breite_m = p_a_Breite_m
        m_b_Tiefe_m = p_b_Tiefe_m
        m_h_Hoehe_m = p_h_Hoehe_m
        ' Corners are laid only after all three sizes are assigned, from the start point narrowed
        ' from Decimal to Single.
        erzeugeEckpunkte_m(CSng(p_startX_m), CSng(p_startY_m))
    End Sub

End Class

End Namespace
