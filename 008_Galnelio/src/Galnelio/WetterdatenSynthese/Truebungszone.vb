Namespace Galnelio.WetterdatenSynthese

    ''' <summary>
    ''' Die Trübungszone eines Standorts, wie die Parameter der Zeitschritt-Synthese sie tragen.
    ''' </summary>
    Public Class Truebungszone

    End Class

End Namespace
