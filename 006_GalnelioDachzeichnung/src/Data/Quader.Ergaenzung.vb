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

    ''' <summary>
    ''' Aus dem Aufrufer geschrieben (008 GUI/PVGenerator/UserStoerobjekt.2, ErstelleDisturbObject): der Quader wie der
    ''' eckige Kamin (KaminEckig) mit Breite, Tiefe, Höhe (m), Ausrichtung und Lage auf dem Flachdach.
    ''' </summary>
    Public Sub New(ByVal p_ID As Integer, ByVal p_Name As String, ByVal p_Bild As Image, ByVal p_BildAnzeigen As Boolean, ByVal p_startX_m As Decimal, ByVal p_startY_m As Decimal, ByVal p_a_Breite_m As Decimal, ByVal p_b_Tiefe_m As Decimal, ByVal p_h_Hoehe_m As Decimal, ByVal p_Ausrichtung_Grad As Decimal, ByVal p_SoAufFlachdach As Boolean)
        MyBase.New(p_ID, p_Name, p_Bild, p_BildAnzeigen, p_startX_m, p_startY_m)
        m_a_Breite_m = p_a_Breite_m
        m_b_Tiefe_m = p_b_Tiefe_m
        m_h_Hoehe_m = p_h_Hoehe_m
        Me.Ausrichtung_Grad = CInt(p_Ausrichtung_Grad)
        m_SoAufFlachdach = p_SoAufFlachdach
        erzeugeEckpunkte_m(CSng(p_startX_m), CSng(p_startY_m))
    End Sub

End Class

End Namespace
