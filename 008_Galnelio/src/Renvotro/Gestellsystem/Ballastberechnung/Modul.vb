Namespace Renvotro.Gestellsystem.Ballastberechnung

    ''' <summary>
    ''' Lage eines Moduls in seiner Reihe fuer die Kraftbeiwerte-Tabellen (Sued: Einzelmodule, Ost-West: Doppelmodule).
    ''' </summary>
    Public Enum Modul
        ErstesBisViertesModul
        InnereModule
        ErstesBisFuenftesDoppelmodul
        InnereDoppelmodule
    End Enum

End Namespace
