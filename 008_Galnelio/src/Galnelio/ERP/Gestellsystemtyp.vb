Namespace Galnelio.ERP

    ''' <summary>
    ''' Gestellsystem eines Dachs, wie die Projektdaten für das ERP es nennen.
    ''' </summary>
    Public Enum Gestellsystemtyp
        GALNELIO_EINLAGIG
        GALNELIO_AUFSTAENDERUNG
        RALLATIX_EINLAGIG
        RALLATIX_ZWEILAGIG
        CALNOVIA_ALUGRID
        CALNOVIA_ALUGRID_100
        CALNOVIA_ALUGRID_100_PLUS
        CALNOVIA_ALUGRID_PLUS
        CALNOVIA_AUFSTAENDERUNG
        CALNOVIA_EINLAGIG
        CALNOVIA_FIXZ
        CALNOVIA_SINGLEFIX
        CALNOVIA_ZWEILAGIG
        WELVOTIA_GARLEREN
    End Enum

End Namespace
