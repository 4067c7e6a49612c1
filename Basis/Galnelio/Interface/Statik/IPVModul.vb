Namespace Galnelio.Interface.Statik

    ''' <summary>
    ''' Die Angaben eines PV-Moduls, die die Lastberechnung braucht.
    ''' </summary>
    Public Interface IPVModul
        Property Laenge_mm As Decimal
        Property Breite_mm As Decimal
        Property Gewicht_Kg As Decimal
        Property istHochkantMontage As Boolean
        Property Neigung_Grad As Decimal
    End Interface

End Namespace
