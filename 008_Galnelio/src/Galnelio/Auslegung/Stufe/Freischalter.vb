Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der DC-Freischalter-Stufe für die Auslegung.
    ''' </summary>
    Public Class Freischalter
        Inherits Base
        Public Property Freischalter As Galnelio.Artikel.Freischalter

        ''' <summary>Der Artikel der Stufe.</summary>
        Public ReadOnly Property Artikel As Galnelio.Artikel.Freischalter
            Get
                Return Freischalter
            End Get
        End Property

        Public ReadOnly Property Schalterartikel As Galnelio.Artikel.Freischalter
            Get
                Return Freischalter
            End Get
        End Property
    End Class

End Namespace
