' Bundles the inputs for one calculation; IBerechnung.Berechne takes this configuration and
' returns an IErgebnisAluGrid.
Namespace Eingangswerte
Public Interface IKonfigurationAluGrid
    Property AluGridArt As AluGridArt
    Property Gebaeude As IGebaeude
    Property Lasten As ILasten
    Property Modulfeld As IModulfeld
    Property Sicherheitsbeiwerte As ISicherheitsbeiwerte
    Property Standort As IStandort
End Interface
End Namespace
