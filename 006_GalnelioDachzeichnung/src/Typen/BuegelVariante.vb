''' <summary>
''' Bauform eines Bügels.
''' </summary>
Public Enum BuegelVariante
    unbekannt
    Oben
    Glas
    Profil
    Dachziegel
    Profilblech
    Sandwichelement
    Trapezblech
    Normal
    Steg
    Doppelsteg
    HorizontalUndVertikal
    eine
    doppelt
    linkeSchraube
    rechteSchraube
    niedrig
    flachbuegel
End Enum
