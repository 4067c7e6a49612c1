Namespace Calnovia.Montagesysteme.Eingangswerte
''' <summary>
''' Klasse, die vom Typ IModulfeld ist und die Werte eines Modulfeldes (Reihen, Module pro Reihe, Neigung, Verschattungsabstand) halten soll.
''' Objekt wird nur temporär für die Berechnung benötigt.
''' </summary>
Public Class Modulfeld
  Implements IModulfeld

  Public Property Modulwerte() As IModulwerte Implements IModulfeld.Modulwerte

  Public Property ModuleProReihe() As Integer Implements IModulfeld.ModuleProReihe

  Public Property AnzahlReihen() As Integer Implements IModulfeld.AnzahlReihen

  Public Property Neigungswinkel() As Double Implements IModulfeld.Neigungswinkel

  Public Property Verschattungsabstand() As Double Implements IModulfeld.Verschattungsabstand

  Public Property Ausrichtung() As Ausrichtung Implements IModulfeld.Ausrichtung

End Class
End Namespace
