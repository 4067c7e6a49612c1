Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der DC-Freischalter-Stufe für die Auslegung.
    ''' </summary>
    Public Class Freischalter
        Inherits Base
        Public Property Freischalter As Galnelio.Artikel.Freischalter
    End Class

End Namespace
