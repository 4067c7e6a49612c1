''' <summary>
''' In welche Richtungen Schienen verlängert werden können.
''' </summary>
Public Enum VerlaengerungsMoeglichkeiten
    KEINE
    Beide
    UNBESTIMMT
    VORNE
    HINTEN
    nichtPrüfen
    links
    rechts
    Moeglich
    Moeglich_aber_unkritischerFall
    NichtMoeglich
    NichtMoeglichAberNaechsterCheck
    Nein
    Nach_Links
    Nach_Rechts
    Nach_Links_und_Rechts
    IN_ALLE_RICHTUNGEN
    NACH_RECHTS_UND_UNTEN
    NACH_LINKS_UND_OBEN
    Unten
End Enum
