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
End Enum
