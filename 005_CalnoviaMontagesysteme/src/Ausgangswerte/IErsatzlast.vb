' One Ersatzlast entry: qk and qd Doubles, zone and Ausrichtung strings, and an integer
' FarbNummer.
Namespace Ausgangswerte
Public Interface IErsatzlast
    Property qk As Double
    Property qd As Double
    Property Zonenname As String
    Property Ausrichtung As String
    Property FarbNummer As Integer
End Interface
End Namespace
