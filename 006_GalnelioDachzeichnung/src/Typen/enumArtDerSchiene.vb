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
    ' Die obere Lage eines zweilagigen Gestells ist diese Modulträgerschiene, die untere die Grundschiene: so legen die
    ' Felder der Hersteller sie, und so liest sie die Spannweitenprüfung (Oberschiene auf Unterschiene auf Haken).
    OBERSCHIENE = Querschiene
    Parallelschiene = 14
    Riegel
    RiegelQuer
    SchieneOberSolarmodul
    Unterschiene = Grundschiene
    VertikaleSchiene = 19
    Modulsicherung
    ModuleSpaltenweise
    ModuleReihenweise
    BallastSchiene
    Horizintal
    ' Die Bodenschienen der TRICFbox Süd (Zenlalio), die ihre Stückliste aus der Bedarfsliste der Grund-Montageschienen liest.
    Klickbox = Grundschiene
    Modulklemmschiene = 26
    ' Die Einlegeschienen des zweilagigen LANDANEX-Einlegefelds (die obere Lage, die seine Stückliste aus den Quer-Montageschienen
    ' liest) und die Modulträgerschienen des zweilagigen RALLATIX-Klemmfelds (KlemmenZweilagig.6).
    Modulschiene = Querschiene
    MontageSchieneVonLinks = 28
    MontageSchieneVonOben
    StockSchiene
    Stuetze
    Traverse
    Untergrund
    Modultragschiene
    ' Die Grundschienen des zweilagigen LANDANEX-Einlegefelds (die untere Lage; so liest das Feld sie wieder ein).
    Gestellsystem = Grundschiene
    LangsSchiene = 36
    ' Die Modulträgerschienen des zweilagigen RALLATIX-Klemmfelds (KlemmenZweilagig.3).
    OhneVerbindung = Querschiene
    Traeger = 38
    eindimensionaleStuetze
    eindimensionalerBodenSchiene
End Enum
