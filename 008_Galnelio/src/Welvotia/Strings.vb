' Keys for article lookups, held as string constants; every value repeats its constant's name
' exactly, letter case included. Because they are Const, Visual Basic writes the literal into each
' caller at compile time, so a changed value reaches only callers that are compiled again.
Namespace Welvotia

    ''' <summary>
    ''' Die Schlüssel der Garleren-Artikel (Kennung und Präfix der Modulartikelnummer, Bügel, Sondervarianten,
    ''' Zubehör), mit denen Garleren.vb in den Welvotia-Datenbanken sucht; jeder trägt seinen eigenen Namen.
    ''' </summary>
    Public NotInheritable Class Strings

        Public Const GARLEREN_ARTIKELNUMMER_KENNUNG As String = "GARLEREN_ARTIKELNUMMER_KENNUNG"
        Public Const GARLEREN_ARTIKELNUMMER_PRAEFIX As String = "GARLEREN_ARTIKELNUMMER_PRAEFIX"
        Public Const GARLEREN_BUEGEL_OBEN As String = "GARLEREN_BUEGEL_OBEN"
        Public Const GARLEREN_BUEGEL_GLAS As String = "GARLEREN_BUEGEL_GLAS"
        Public Const GARLEREN_BUEGEL_GLAS_BESCHICHTET As String = "GARLEREN_BUEGEL_GLAS_BESCHICHTET"
        Public Const GARLEREN_BUEGEL_GLAS_BLANK As String = "GARLEREN_BUEGEL_GLAS_BLANK"
        Public Const GARLEREN_BUEGEL_PROFIL As String = "GARLEREN_BUEGEL_PROFIL"
        ''' <summary>
        ''' The two special variants differ only in their last digit, so swapping them still
        ''' compiles and shows only as a wrong lookup.
        ''' </summary>
        Public Const GARLEREN_SONDERVARIANTE_1 As String = "GARLEREN_SONDERVARIANTE_1"
        Public Const GARLEREN_SONDERVARIANTE_2 As String = "GARLEREN_SONDERVARIANTE_2"
        Public Const BLECHANGEL As String = "BLECHANGEL"
        ''' <summary>
        ''' The mixed-case H30cm is part of the key; a case-sensitive lookup finds it only with this
        ''' exact spelling.
        ''' </summary>
        Public Const BLEIROLLE_75M_H30cm As String = "BLEIROLLE_75M_H30cm"
        Public Const KEHLDICHTSTREIFEN As String = "KEHLDICHTSTREIFEN"
        Public Const MAGEFLEX As String = "MAGEFLEX"
        Public Const NAEGEL_BLEIROLLE As String = "NAEGEL_BLEIROLLE"
        Public Const SCHRAUBEN As String = "SCHRAUBEN"
        Public Const STOSSABDECKUNG As String = "STOSSABDECKUNG"

    End Class

End Namespace
