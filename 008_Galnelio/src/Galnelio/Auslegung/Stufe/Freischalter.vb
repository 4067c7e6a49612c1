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

        ''' <summary>Der Artikel der Stufe als Liste (Nothing, solange kein Artikel gesetzt ist).</summary>
        Public ReadOnly Property Items As List(Of Galnelio.Artikel.Freischalter)
            Get
                If Freischalter Is Nothing Then Return Nothing
                Return New List(Of Galnelio.Artikel.Freischalter) From {Freischalter}
            End Get
        End Property

        ''' <summary>Wie viele dieser Artikel die Stufe hat.</summary>
        Public ReadOnly Property Count As Integer
            Get
                Return Anzahl
            End Get
        End Property

        ''' <summary>Der Artikel der Stufe, wie die Standardverkabelung prüft, ob die Stufe besteht.</summary>
        Public ReadOnly Property Wert As Object
            Get
                Return Freischalter
            End Get
        End Property
    End Class

End Namespace
