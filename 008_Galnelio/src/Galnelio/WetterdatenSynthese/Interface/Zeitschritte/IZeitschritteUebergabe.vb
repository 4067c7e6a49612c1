Namespace Galnelio.WetterdatenSynthese.Interface.Zeitschritte

    ''' <summary>
    ''' Was der Zeitschritt-Synthese übergeben wird: die Rohdaten des Standorts und die Parameter.
    ''' </summary>
    Public Interface IZeitschritteUebergabe

        Property Rohdaten As Galnelio.WetterdatenSynthese.Interface.IRohdaten
        Property ZeitschritteParameter As IZeitschritteParameter

    End Interface

End Namespace
