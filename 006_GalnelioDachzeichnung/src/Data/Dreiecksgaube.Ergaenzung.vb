Namespace Data

Partial Class Dreiecksgaube

    Public Sub New(ByVal p_Dreiecksgaube As Dreiecksgaube)
        MyBase.New(p_Dreiecksgaube)
        m_a_Breite_m = p_Dreiecksgaube.m_a_Breite_m
        m_d_Schraege_m = p_Dreiecksgaube.m_d_Schraege_m
    End Sub

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Dormer of width a and slope d laid down at the given start point; the apex offset follows
    ''' from the main roof slope (in radians).
    ''' </summary>
    Public Sub New(ByVal p_ID As Integer, ByVal p_Name As String, ByVal p_Bild As Image, ByVal p_BildAnzeigen As Boolean, ByVal p_startX_m As Decimal, ByVal p_startY_m As Decimal, ByVal p_HauptDachNeigung_bogenmass As Decimal, ByVal p_a_Breite_m As Decimal, ByVal p_d_Schraege_m As Decimal)
        MyBase.New(p_ID, p_Name, p_Bild, p_BildAnzeigen)
        Me.m_a_Breite_m = p_a_Breite_m
        Me.m_d_Schraege_m = p_d_Schraege_m
        erzeugeEckpunkte_m(CSng(p_startX_m), CSng(p_startY_m), p_HauptDachNeigung_bogenmass)
    End Sub

End Class

End Namespace
