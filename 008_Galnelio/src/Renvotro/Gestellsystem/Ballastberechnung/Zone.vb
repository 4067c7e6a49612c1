Namespace Renvotro.Gestellsystem.Ballastberechnung

    ''' <summary>
    ''' Dachzone eines Moduls fuer die Kraftbeiwerte-Tabellen (von der Ecke nach innen).
    ''' </summary>
    Public Enum Zone
        Nordecke
        Randzone
        Zwischenzone
        Innerezone
    End Enum

End Namespace
