' Describes a roof hook: an IDachbefestigung with read-write values for permitted load, maximum
' pitch, its own weight and whether that weight is computed dynamically.
Namespace Galnelio.Interface.Statik

    ''' <summary>
    ''' Ein Dachhaken mit seinen Lastwerten.
    ''' </summary>
    Public Interface IHaken
        Inherits IDachbefestigung

        Property ZulaessigesGewicht_kg As Double
        Property istGewichtDynamischBerechnet As Boolean
        Property MaximaleNeigung_Grad As Double
        Property Gewicht_kg As Double
    End Interface

End Namespace
