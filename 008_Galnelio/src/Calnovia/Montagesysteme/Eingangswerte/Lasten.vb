Namespace Calnovia.Montagesysteme.Eingangswerte
''' <summary>
''' Klasse, die vom Typ ILasten ist und die Wind- und Schneelast des Standorts (kN/m²) halten soll.
''' Objekt wird nur temporär für die Berechnung benötigt.
''' </summary>
Public Class Lasten
  Implements ILasten

  Public Property Windlast() As Double Implements ILasten.Windlast

  Public Property Schneelast() As Double Implements ILasten.Schneelast

End Class
End Namespace
