Namespace Global.Galnelio.Typ

    ''' <summary>Die Unterkategorien der Artikel, nach denen die Suche eines DC-Freischalters (ModPVscout.29) fragt.</summary>
    Public Enum Artikelunterkategorieart
        UNBEKANNT = 0
        DC_FREISCHALTER
    End Enum

End Namespace
