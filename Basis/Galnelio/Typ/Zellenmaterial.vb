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
        AUK
    End Enum

End Namespace
