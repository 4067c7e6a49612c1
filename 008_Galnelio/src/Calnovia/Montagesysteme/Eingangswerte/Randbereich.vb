Namespace Calnovia.Montagesysteme.Eingangswerte
''' <summary>
''' Klasse, die vom Typ IRandbereich ist und die Breite der Randbereiche (mm) halten soll.
''' Objekt wird nur temporär für die Berechnung benötigt.
''' </summary>
Public Class Randbereich
  Implements IRandbereich

  Public Property AbstandObenUnten() As Double Implements IRandbereich.AbstandObenUnten

  Public Property AbstandSeitlich() As Double Implements IRandbereich.AbstandSeitlich

End Class
End Namespace
