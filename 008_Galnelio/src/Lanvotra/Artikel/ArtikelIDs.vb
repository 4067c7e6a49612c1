Namespace Lanvotra.Artikel

    ''' <summary>
    ''' Die Artikelnummern der Lanvotra-Haken und -Stockschrauben, nach denen Haken seine Befestigungsart bestimmt;
    ''' die Nummern stehen im Namen (_5501185), die übrigen tragen ihren eigenen Namen.
    ''' </summary>
    Public NotInheritable Class ArtikelIDs

        Public Const _5501185 As String = "5501185"
        Public Const _4482678 As String = "4482678"
        Public Const _4372085 As String = "4372085"
        Public Const Haken_fuer_Isojoint As String = "Haken_fuer_Isojoint"
        Public Const Haken_isoplan As String = "Haken_isoplan"
        Public Const Haken_isoplanSW As String = "Haken_isoplanSW"
        Public Const JUMBO_Schraube_M10x75x100_AR As String = "JUMBO_Schraube_M10x75x100_AR"
        Public Const Stockschraube_08x12 As String = "Stockschraube_08x12"
        Public Const Stockschraube_08x16 As String = "Stockschraube_08x16"
        Public Const Stockschraube_10x12 As String = "Stockschraube_10x12"
        Public Const Stockschraube_10x16 As String = "Stockschraube_10x16"
        Public Const Stockschraube_10x20 As String = "Stockschraube_10x20"
        Public Const Stockschraube_10x25 As String = "Stockschraube_10x25"

    End Class

End Namespace
