''' <summary>
''' In welche Richtungen Schienen verlängert werden können.
''' </summary>
Public Enum VerlaengerungsMoeglichkeiten
    KEINE
    Beide
    UNBESTIMMT
    VORNE
    HINTEN
End Enum
