Namespace Galnelio.WetterdatenSynthese.Interface.Zeitschritte

    ''' <summary>
    ''' Die Parameter der Zeitschritt-Synthese für eine Fläche: ihre Lage (Neigung, Ausrichtung,
    ''' Höhe, Albedo), die Zonen des Standorts und der Startwert der Zufallszahlen.
    ''' </summary>
    Public Interface IZeitschritteParameter

        Property Albedo As Double
        Property Ausrichtung As Double
        Property HoeheUeberNormalNull As Double
        Property Neigung As Double
        Property Temperaturzone As Integer
        Property Truebungszone As Galnelio.WetterdatenSynthese.Truebungszone
        Property Zeitzone As Double
        Property Zufallszahleninitialisierung As Integer
        Property TruebungFourier As Galnelio.WetterdatenSynthese.Data.FourierKoeffizienten
        ''' <summary>Stützstellendichte, Startjahr und Anzahl der Jahre der Synthese, wie ModPVscout.34 sie setzt.</summary>
        Property Stuetzstellendichte As Integer
        Property Startjahr As String
        Property AnzahlJahre As Integer

    End Interface

End Namespace
