Namespace Renvotro.Gestellsystem
    Partial Public Class EinlagigesKlemmsystem

        ''' <summary>
        ''' Leeres Gestell, das ReadXml füllt.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Kopie (Copy): alle Felder des Originals.
        ''' </summary>
        Public Sub New(ByVal p_Original As EinlagigesKlemmsystem)
            MyBase.New(p_Original)
        End Sub

        ''' <summary>
        ''' Das Gestell, wie BaseGestellsystem.Renvotro.erzeugeIGestellsystem es mit den Werten der Oberfläche anlegt.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As Renvotro.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, _
                       ByVal p_Schienentyp As Renvotro.Typ.Schienentyp, _
                       ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, _
                       ByVal p_Holzschraube As Renvotro.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, _
                       ByVal p_Klemme As Renvotro.Artikel.Klemme)
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_Holzschraube, p_HolzschraubeAktiv, p_Klemme)
            Me.Schienentyp = p_Schienentyp
            Me.Dachkonstruktion = p_Dachkonstruktion
        End Sub

    End Class
End Namespace
