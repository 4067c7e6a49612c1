Namespace Typ

    ''' <summary>
    ''' Ecke, von der aus ein Modulfeld belegt wird.
    ''' </summary>
    Public Enum StartPosition
        UNBEKANNT
        LINKSOBEN
        LINKSUNTEN
        RECHTSOBEN
        RECHTSUNTEN
        ZENTRIERT
    End Enum

End Namespace
