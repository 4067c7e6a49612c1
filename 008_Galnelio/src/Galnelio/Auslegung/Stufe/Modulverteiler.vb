Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Modulverteiler-Stufe für die Auslegung.
    ''' </summary>
    Public Class Modulverteiler
        Inherits Base
        Public Property Modulverteiler As Galnelio.Artikel.Modulverteiler

        ''' <summary>Der Artikel der Stufe.</summary>
        Public ReadOnly Property Artikel As Galnelio.Artikel.Modulverteiler
            Get
                Return Modulverteiler
            End Get
        End Property
    End Class

End Namespace
