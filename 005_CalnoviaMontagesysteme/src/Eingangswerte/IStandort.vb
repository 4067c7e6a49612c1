' Site input: a Land string with Laengengrad, Breitengrad and EntfernungZurKueste as Doubles.
Namespace Eingangswerte
Public Interface IStandort
    Property Land As String
    Property Laengengrad As Double
    Property Breitengrad As Double
    Property EntfernungZurKueste As Double
End Interface
End Namespace
