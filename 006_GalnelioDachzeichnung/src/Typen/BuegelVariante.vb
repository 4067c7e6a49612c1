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
    ' Written from their caller (ModDatenbankGarleRen.importGarlerenArtikel): the bracket variants of the
    ' Garleren article import (Doppelt is doppelt above).
    Standard
    Einfach
    Sonder
    Verstaerkt
End Enum
