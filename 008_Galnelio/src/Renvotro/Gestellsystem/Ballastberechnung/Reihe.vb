Namespace Renvotro.Gestellsystem.Ballastberechnung

    ''' <summary>
    ''' Lage der Modulreihe im Feld fuer die Kraftbeiwerte-Tabellen.
    ''' </summary>
    Public Enum Reihe
        ErsteUndZweiteNordreihe
        ErsteUndZweiteRandreihe
        InnereReihen
        InnereRandreihen
    End Enum

End Namespace
