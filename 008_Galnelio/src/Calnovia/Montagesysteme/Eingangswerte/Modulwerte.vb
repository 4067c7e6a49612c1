Namespace Calnovia.Montagesysteme.Eingangswerte
''' <summary>
''' Klasse, die vom Typ IModulwerte ist und die Maße (mm) und die Gewichtskraft (kN) eines Moduls halten soll.
''' Objekt wird nur temporär für die Berechnung benötigt.
''' </summary>
Public Class Modulwerte
  Implements IModulwerte

  Public Property Laenge() As Double Implements IModulwerte.Laenge

  Public Property Breite() As Double Implements IModulwerte.Breite

  Public Property Hoehe() As Double Implements IModulwerte.Hoehe

  Public Property Gewichtskraft() As Double Implements IModulwerte.Gewichtskraft

End Class
End Namespace
