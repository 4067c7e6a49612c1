Namespace Galnelio.Sprache

    ''' <summary>
    ''' Textschlüssel der Typen, die ihre Werte unter Sprache.X nennen (aus dem Namensraum
    ''' Galnelio.Typ heraus ist Sprache dieser Namensraum).
    ''' </summary>
    Public Module TextschluesselTyp
        Public Const WechselrichterMontageort_UNBEKANNT As String = "WechselrichterMontageort_UNBEKANNT"
        Public Const WechselrichterMontageort_INDOOR As String = "WechselrichterMontageort_INDOOR"
        Public Const WechselrichterMontageort_OUTDOOR As String = "WechselrichterMontageort_OUTDOOR"
    End Module

End Namespace
