' Two Double distances, AbstandObenUnten and AbstandSeitlich, carried by IGebaeude.Randbereich.
Namespace Eingangswerte
Public Interface IRandbereich
    Property AbstandObenUnten As Double
    Property AbstandSeitlich As Double
End Interface
End Namespace
