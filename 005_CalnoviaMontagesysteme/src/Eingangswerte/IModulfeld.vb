' Module field layout: IModulwerte per module, ModuleProReihe times AnzahlReihen modules,
' Neigungswinkel, Verschattungsabstand and the Ausrichtung enum.
Namespace Eingangswerte
Public Interface IModulfeld
    Property Modulwerte As IModulwerte
    Property ModuleProReihe As Integer
    Property AnzahlReihen As Integer
    Property Neigungswinkel As Double
    Property Verschattungsabstand As Double
    Property Ausrichtung As Ausrichtung
End Interface
End Namespace
