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
    ' Used by ModPVscout.58 g_dlgMain_RoofSelectedChanged: the roof is being edited.
    Bearbeiten
    none
    ''' <summary>Jede andere Ebene (die Prüfungen der Dachzeichnung in 008 fragen nach ihr).</summary>
    SONSTIGE
End Enum
