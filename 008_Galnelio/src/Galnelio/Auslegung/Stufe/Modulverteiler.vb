Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Modulverteiler-Stufe für die Auslegung.
    ''' </summary>
    Public Class Modulverteiler
        Inherits Base
        Public Property Modulverteiler As Galnelio.Artikel.Modulverteiler
    End Class

End Namespace
