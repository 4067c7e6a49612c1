' Lists the cell technologies of a PV module as an enum whose values are numbered from 0 in
' declaration order, so UNBEKANNT is 0 and is the default.
Namespace Galnelio.Typ

    ''' <summary>
    ''' Zelltechnologie eines PV-Moduls.
    ''' </summary>
    Public Enum Zellen
        UNBEKANNT
        MONOKRISTALLIEN
        POLYKRISTALLIEN
        MIKROKRISTALLIEN
        DUENNFILM
        TANDEM
        TRIJ
        CDTE
        CDTECDS
        CIGS
        CIS
        CSG
        EFG
        HIT
        LGBC
        MIS
        MONOPOLY
        PLUTOMONO
        PLUTOPOLY
        RIBBON
        UMGPOLY
        ASISINGL
        BIFACIALMONO
        HYBRID
    End Enum

End Namespace
