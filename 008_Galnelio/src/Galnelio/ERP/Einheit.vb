Namespace Galnelio.ERP

    ''' <summary>
    ''' Mengeneinheit eines Artikels in den Projektdaten für das ERP.
    ''' </summary>
    Public Enum Einheit
        UNIT_STUECK_LANG
        UNIT_METER_LANG
        UNIT_STANGE_LANG
    End Enum

End Namespace
