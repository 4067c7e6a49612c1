''' <summary>
''' Art der Punkte bzw. Bereiche der Dachzeichnung (Module, Gestell, Lastzonen ...).
''' </summary>
Public Enum ArtDerRegions
    ''' <summary>
    ''' None of the members has an explicit value, so each one's number is its position from 0 in
    ''' this list. Inserting or reordering a member shifts the number of every member after it.
    ''' </summary>
    PVModule
    PVModuleHoch
    PVModuleQuer
    PVModulfelder
    PVModulreihen
    PVModulspalten
    ModulfeldMaximaleAusdehnung
    Schienen
    SchienenZugesaegt
    QuerSchienen
    QuerschienenZugesaegt
    MittelQuerSchienen
    MittelQuerschienenZugesaegt
    Querlattung
    MittelQuerlattung
    Sparren
    Pfetten
    Stoerobjekte
    AnschlussDosen
    KabelZwischenDenAnschlussDosen
    StrangverschaltungAnfang
    StrangverschaltungEnde
    BuegelOben
    BuegelGlas
    BuegelProfil
    BuegelFuerBemassung
    ''' <summary>
    ''' These seven flashing members have the same names as members of ArtDerVerblechung but
    ''' different numbers (Traufschuerze is 26 here and 0 there), so only a conversion by name keeps
    ''' them equal.
    ''' </summary>
    Traufschuerze
    SeitenBlechLinks
    SeitenBlechRechts
    SeitenBlechObenLinks
    SeitenBlechObenRechts
    FirstBlechLinks
    FirstBlechMitte
    FirstBlechRechts
    ZoneRand
    ZoneFalle
    ZoneFlinks
    ZoneFrechts
    ZoneFlinksOben
    ZoneFrechtsOben
    ZoneGalle
    ZoneGlinks
    ZoneGrechts
    ZoneGOben
    ZoneGunten
    ZoneFflachDachAlle
    ZoneGflachDachAlle
    ZoneRandFlachDachEinFuenftelGebaeudeHoehe
    ZoneOutOfRoof
    Traeger
    Quertraeger
End Enum
