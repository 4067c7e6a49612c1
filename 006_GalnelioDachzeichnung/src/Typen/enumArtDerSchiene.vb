''' <summary>
''' Art einer Schiene des Gestellsystems.
''' </summary>
Public Enum enumArtDerSchiene
    Standard
    Grundschiene
    Tragschiene
    Querschiene
    Mittelquerschiene
    Bodenschiene
    Dachschiene
    EINLEGESCHIENE
    GrundSchiene_Drittel
    MODULRAHMENTEILER
    Modultraeger
    Modultragprofil
    Montageschiene
    OBERSCHIENE
    Parallelschiene
    Riegel
    RiegelQuer
    SchieneOberSolarmodul
    Unterschiene
    VertikaleSchiene
    Modulsicherung
    ModuleSpaltenweise
    ModuleReihenweise
    BallastSchiene
    Horizintal
    Klickbox
    Modulklemmschiene
    Modulschiene
    MontageSchieneVonLinks
    MontageSchieneVonOben
    StockSchiene
    Stuetze
    Traverse
    Untergrund
    Modultragschiene
    Gestellsystem
    LangsSchiene
    OhneVerbindung
    Traeger
    eindimensionaleStuetze
    eindimensionalerBodenSchiene
End Enum
