' Four Double result values (Cpi, Cps, F, Req_g), attached to zones through IZone.
Namespace Ausgangswerte
Public Interface ILasten
    Property Cpi As Double
    Property Cps As Double
    Property F As Double
    Property Req_g As Double
End Interface
End Namespace
