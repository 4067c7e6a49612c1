Imports Calnovia.Montagesysteme.Interface
Imports Galnelio.Auslegung

Namespace Calnovia.Montagesysteme.Eingangswerte
''' <summary>
''' Klasse, die vom Typ IGebaeude ist und die Werte für 
''' Attikahöhe etc. halten soll.
''' 
''' Objekt soll nur temporär für die Berechnung benötigt werden 
''' und nicht veränderbar sein
''' </summary>
Public Class Gebaeude
  Implements IGebaeude

  ''' <summary>
  ''' Every property has a public setter, so values can change after creation. Unset numbers stay 0
  ''' and Randbereich stays Nothing.
  ''' </summary>
  Public Property AttikaHoehe() As Double Implements IGebaeude.AttikaHoehe

  Public Property Breite() As Double Implements IGebaeude.Breite

  Public Property Hoehe() As Double Implements IGebaeude.Hoehe

  Public Property Laenge() As Double Implements IGebaeude.Laenge

  Public Property Randbereich() As IRandbereich Implements IGebaeude.Randbereich

End Class
End Namespace
