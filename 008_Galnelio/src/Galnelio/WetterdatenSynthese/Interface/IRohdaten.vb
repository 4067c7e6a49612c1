Namespace Galnelio.WetterdatenSynthese.Interface

    ''' <summary>
    ''' Die Rohdaten eines Standorts für die Wetterdatensynthese: seine Lage und die Reihen der
    ''' Einstrahlung und der Temperatur.
    ''' </summary>
    Public Interface IRohdaten

        Property Breitengrad As Double
        Property Laengengrad As Double
        Property Einstrahlungsdaten As Double()
        Property Temperaturwerte As Double()
        ''' <summary>Die Wolkenverteilung des Standorts und seine Koordinaten (Breitengrad, Längengrad), wie ModPVscout.34 sie aus den Rohdaten übergibt.</summary>
        Property Wolkenverteilung As Double()
        Property Standortkoordinaten As Double()

    End Interface

End Namespace
