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
    ''' <summary>Jede andere Ebene (die Prüfungen der Dachzeichnung in 008 fragen nach ihr).</summary>
    SONSTIGE
End Enum
