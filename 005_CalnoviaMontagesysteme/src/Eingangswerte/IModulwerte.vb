' Per-module Laenge, Breite and Hoehe plus a Gewichtskraft value, referenced from IModulfeld.
Namespace Eingangswerte
Public Interface IModulwerte
    Property Laenge As Double
    Property Breite As Double
    Property Hoehe As Double
    Property Gewichtskraft As Double
End Interface
End Namespace
