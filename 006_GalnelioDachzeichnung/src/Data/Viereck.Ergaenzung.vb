Namespace Data

Partial Class Viereck

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p_Viereck As Viereck)
        MyBase.New(p_Viereck)
        m_B_Breite_m = p_Viereck.m_B_Breite_m
        m_T_Tiefe_m = p_Viereck.m_T_Tiefe_m
    End Sub

    ''' <summary>
    ''' Aus dem Aufrufer geschrieben (008 GUI/PVGenerator/UserStoerobjekt.2, ErstelleDisturbObject): der rechteckige
    ''' Dachausschnitt ab dem Startpunkt (m) mit Breite und Tiefe (m); die Ecken legt erzeugeEckpunkte_m.
    ''' </summary>
    Public Sub New(ByVal p_ID As Integer, ByVal p_Name As String, ByVal p_startX_m As Decimal, ByVal p_startY_m As Decimal, ByVal p_B_Breite_m As Decimal, ByVal p_T_Tiefe_m As Decimal)
        MyBase.New(p_ID, p_Name, Nothing, False, p_startX_m, p_startY_m)
        m_B_Breite_m = p_B_Breite_m
        m_T_Tiefe_m = p_T_Tiefe_m
        erzeugeEckpunkte_m(CSng(p_startX_m), CSng(p_startY_m))
    End Sub

End Class

End Namespace
