Namespace Galnelio.Interface.Artikel

    ''' <summary>
    ''' Ein Artikel, wie ihn Stückliste und Auslegung sehen.
    ''' </summary>
    Public Interface IArtikel
        Property Artikelnummer As String
        Property Hersteller As String
    End Interface

End Namespace
