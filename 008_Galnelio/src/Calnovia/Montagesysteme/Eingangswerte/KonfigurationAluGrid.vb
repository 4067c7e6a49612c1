Namespace Calnovia.Montagesysteme.Eingangswerte
''' <summary>
''' Klasse, die vom Typ IKonfigurationAluGrid ist und die Eingangswerte einer AluGrid-Auflastberechnung zusammenfasst.
''' Objekt wird nur temporär für die Berechnung benötigt.
''' </summary>
Public Class KonfigurationAluGrid
  Implements IKonfigurationAluGrid

  Public Property AluGridArt() As AluGridArt Implements IKonfigurationAluGrid.AluGridArt

  Public Property Gebaeude() As IGebaeude Implements IKonfigurationAluGrid.Gebaeude

  Public Property Lasten() As ILasten Implements IKonfigurationAluGrid.Lasten

  Public Property Modulfeld() As IModulfeld Implements IKonfigurationAluGrid.Modulfeld

  Public Property Sicherheitsbeiwerte() As ISicherheitsbeiwerte Implements IKonfigurationAluGrid.Sicherheitsbeiwerte

  Public Property Standort() As IStandort Implements IKonfigurationAluGrid.Standort

End Class
End Namespace
