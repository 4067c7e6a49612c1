Namespace LANDANEX.Gestellsystem
    Partial Public Class FlexSuedAufstaenderung

        ''' <summary>
        ''' Leeres Gestell, das ReadXml füllt.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Kopie (Copy): alle Felder des Originals.
        ''' </summary>
        Public Sub New(ByVal p_Original As FlexSuedAufstaenderung)
            MyBase.New(p_Original)
        End Sub

        ''' <summary>
        ''' Das Gestell, wie BaseGestellsystem.LANDANEX es mit den Werten der Oberfläche anlegt (ohne kurze Schienen).
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As LANDANEX.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, _
                       ByVal p_ModultraegerSchiene As LANDANEX.Typ.Schienentyp, _
                       ByVal p_Holzschraube As LANDANEX.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, _
                       ByVal p_AufstaenderungsWinkel_Grad As Integer, _
                       ByVal p_Sonneneinfallswinkel_Grad As Integer, _
                       ByVal p_Klemme As LANDANEX.Artikel.Klemme)
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_Holzschraube, p_HolzschraubeAktiv, p_Klemme, False, False)
            Me.m_Schienentyp = p_ModultraegerSchiene
            Me.m_AufstaenderungsWinkel = p_AufstaenderungsWinkel_Grad
            Me.m_SonnenEinfallswinkel_Grad = p_Sonneneinfallswinkel_Grad
        End Sub

    End Class
End Namespace
