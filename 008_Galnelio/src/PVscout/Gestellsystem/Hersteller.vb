' Enumerates the rack makers; with no explicit values the eighteen members count from 0 in
' declared order, so inserting one shifts the numbers of all after it.
Namespace PVscout.Gestellsystem

    ''' <summary>
    ''' Die Hersteller, deren Gestellsysteme der GestellsystemManager kennt.
    ''' </summary>
    Public Enum Hersteller
        Galnelio
        Calnovia
        Fenrimex
        IXRATEC
        LANDANEX
        LANNELIA
        Lanvotra
        Minovio
        MiveTro
        Obrotor
        Renvotro
        SelraRio
        Velterex
        Welvotia
        Zenlalio
        elmenia
        rallatix
        welvinex
    End Enum

End Namespace
