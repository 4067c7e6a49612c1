' Result contract: a two-dimensional Farbnummern array plus Zonen and Ersatzlasten sequences.
Namespace Ausgangswerte
Public Interface IErgebnisAluGrid
    Property Farbnummern As Integer(,)
    Property Zonen As IEnumerable(Of IZone)
    Property Ersatzlasten As IEnumerable(Of IErsatzlast)
End Interface
End Namespace
