''' <summary>
''' Ebene, in der die Dachzeichnung bearbeitet wird.
''' </summary>
Public Enum enumDachModus
    ModulEbene
    GestellsystemEbene
    SeitenAnsicht
    Strangverschaltung
    StrangverschaltungVekabelungsEbene
    GRUNDFLAECHE
    none
End Enum
