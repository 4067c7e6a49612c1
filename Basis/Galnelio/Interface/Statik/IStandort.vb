Namespace Galnelio.Interface.Statik

    ''' <summary>
    ''' Die Angaben eines Standortes, die die Lastberechnung braucht.
    ''' </summary>
    Public Interface IStandort
        Property GelaendeKategorie As Integer
        Property HNN_m As Decimal
        Property Kuestenabstand_km As Decimal
        Property SchneelastZone As Integer
        Property WindlastZone As Integer
        Property GeoBreite_Grad As Decimal
        Property SpezielleLasteingabe As Boolean
    End Interface

End Namespace
