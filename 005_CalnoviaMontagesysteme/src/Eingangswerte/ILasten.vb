' Input loads as two Doubles; a separate interface from Ausgangswerte.ILasten despite the shared
' name.
Namespace Eingangswerte
Public Interface ILasten
    Property Windlast As Double
    Property Schneelast As Double
End Interface
End Namespace
