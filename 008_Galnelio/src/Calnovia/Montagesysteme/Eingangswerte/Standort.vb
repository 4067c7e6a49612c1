Namespace Calnovia.Montagesysteme.Eingangswerte
''' <summary>
''' Klasse, die vom Typ IStandort ist und das Land und die Lage des Standorts halten soll.
''' Objekt wird nur temporär für die Berechnung benötigt.
''' </summary>
Public Class Standort
  Implements IStandort

  Public Property Land() As String Implements IStandort.Land

  Public Property Laengengrad() As Double Implements IStandort.Laengengrad

  Public Property Breitengrad() As Double Implements IStandort.Breitengrad

  Public Property EntfernungZurKueste() As Double Implements IStandort.EntfernungZurKueste

End Class
End Namespace
