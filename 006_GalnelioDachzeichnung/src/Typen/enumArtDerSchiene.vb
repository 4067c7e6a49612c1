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
    ' Die Modulträgerschiene, die die Felder der Hersteller als Montageschiene legen, ist die Querschiene, die die
    ' Zeichnung als Modulträger liest (getModulTraegerSchienen) und in die Bedarfsliste der Quer-Montageschienen nimmt.
    Montageschiene = Querschiene
    OBERSCHIENE = 13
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
