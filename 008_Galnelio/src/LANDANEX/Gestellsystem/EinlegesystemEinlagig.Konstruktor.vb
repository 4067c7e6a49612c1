' Builds a single-layer insert-system rack in one of three ways: empty for ReadXml to fill, as a
' field-by-field copy through Basis, or from the interface values. Each chains to a Basis
' constructor first.
Namespace LANDANEX.Gestellsystem
    Partial Public Class EinlegesystemEinlagig

        ''' <summary>
        ''' Leeres Gestell, das ReadXml füllt.
        ''' </summary>
        Public Sub New()
            ' No field is set here, so each one keeps its default until ReadXml fills it.
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Kopie (Copy): alle Felder des Originals.
        ''' </summary>
        Public Sub New(ByVal p_Original As EinlegesystemEinlagig)
            ' Basis walks the original's class and each base class up to Object, copying every
            ' instance field, including this class's own fields.
            MyBase.New(p_Original)
        End Sub

        ''' <summary>
        ''' Das Gestell, wie BaseGestellsystem.LANDANEX es mit den Werten der Oberfläche anlegt.
        ''' </summary>
        Public Sub New(ByVal p_Befestigungsmittel As LANDANEX.Artikel.Haken, ByVal p_Modul As Galnelio.Artikel.PVModul, ByVal p_Winddruck_kN_pro_m2 As Decimal, ByVal p_SchneelastAmBoden_kN_pro_m2 As Decimal, ByVal p_Dachneigung_Grad As Decimal, _
                       ByVal p_ModultraegerSchiene As LANDANEX.Typ.Schienentyp, _
                       ByVal p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, _
                       ByVal p_Holzschraube As LANDANEX.Artikel.Schraube, ByVal p_HolzschraubeAktiv As Boolean, _
                       ByVal p_Klemme As LANDANEX.Artikel.Klemme, _
                       ByVal p_ModultragerTraegerKurzeSchieneVerwenden As Boolean, ByVal p_GrundTraegerKurzeSchieneVerwenden As Boolean)
            ' The Basis constructor gets only the values shared with other racks, and VB requires
            ' this call to come first.
            MyBase.New(p_Befestigungsmittel, p_Modul, p_Winddruck_kN_pro_m2, p_SchneelastAmBoden_kN_pro_m2, p_Dachneigung_Grad, p_Holzschraube, p_HolzschraubeAktiv, p_Klemme, p_ModultragerTraegerKurzeSchieneVerwenden, p_GrundTraegerKurzeSchieneVerwenden)
            ' The rail type and the roof construction are set only here, after Basis has run.
            Me.Schienentyp = p_ModultraegerSchiene
            Me.Dachkonstruktion = p_Dachkonstruktion
        End Sub

    End Class
End Namespace
