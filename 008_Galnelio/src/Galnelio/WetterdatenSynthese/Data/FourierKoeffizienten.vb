Namespace Galnelio.WetterdatenSynthese.Data

    ''' <summary>
    ''' Die Fourier-Koeffizienten des Trübungsverlaufs, wie die Parameter der Zeitschritt-Synthese
    ''' sie tragen.
    ''' </summary>
    Public Class FourierKoeffizienten

    End Class

End Namespace
