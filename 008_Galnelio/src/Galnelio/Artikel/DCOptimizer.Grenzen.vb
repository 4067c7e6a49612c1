Namespace Galnelio.Artikel

    ' Used by the technical checks of ModPVscout.68 with an optimizer: the limits of a
    ' DC optimizer, the highest over-dimensioning and per phase count the highest string power (W) and
    ' modules per string. Product values with no source here: held, 0 until the database sets them.
    Partial Public Class DCOptimizer

        Public Property MaxUeberdimensionierung As Double
        Public Property MaxStringleistungEinphasig As Double
        Public Property MaxStringleistungDreiphasig As Double
        Public Property MaxModuleProStringEinphasig As Integer
        Public Property MaxModuleProStringDreiphasig As Integer

    End Class

End Namespace
