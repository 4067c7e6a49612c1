Namespace Galnelio.Typ

    ''' <summary>
    ''' Zellenmaterial eines PV-Moduls.
    ''' </summary>
    Public Enum Zellenmaterial
        UNBEKANNT
        SILIZIUM
        CIS
        CIGS
        CDTE
        CDTECDS
    End Enum

End Namespace
