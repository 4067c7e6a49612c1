' Building input: Laenge, Breite and Hoehe, an AttikaHoehe value, and the IRandbereich distances.
Namespace Eingangswerte
Public Interface IGebaeude
    Property Laenge As Double
    Property Breite As Double
    Property Hoehe As Double
    Property AttikaHoehe As Double
    Property Randbereich As IRandbereich
End Interface
End Namespace
