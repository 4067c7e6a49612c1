Namespace Calnovia.Montagesysteme.AluGrid

    ''' <summary>
    ''' Artikelschlüssel des AluGrid-Zubehörs (Bautenschutzmatten, Befestigungsklammer, Werkzeug), die das
    ''' Gestellsystem AluGrid unter Calnovia.Montagesysteme.AluGrid liest; jeder hält seinen eigenen Namen als
    ''' Wert, wie die übrigen Schlüssel.
    ''' </summary>
    Public Module ArtikelnummernAluGrid
        Public Const c_ArtikelNummerAluGridBautenschutzmatte As String = "c_ArtikelNummerAluGridBautenschutzmatte"
        Public Const c_ArtikelNummerAluGridBautenschutzmatteAlukaschiert As String = "c_ArtikelNummerAluGridBautenschutzmatteAlukaschiert"
        Public Const c_ArtikelNummerAluGridBautenschutzmatteZuschnittAlukaschiert As String = "c_ArtikelNummerAluGridBautenschutzmatteZuschnittAlukaschiert"
        Public Const c_ArtikelnummerBefestigungsklammer As String = "c_ArtikelnummerBefestigungsklammer"
        Public Const c_ArtikelnummerWerkzeug As String = "c_ArtikelnummerWerkzeug"
        Public Const c_AluGrid_Werkzeug_Version_2 As String = "c_AluGrid_Werkzeug_Version_2"
    End Module

End Namespace
