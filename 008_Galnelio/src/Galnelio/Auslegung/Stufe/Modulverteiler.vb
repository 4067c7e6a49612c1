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

        ''' <summary>Der Artikel der Stufe als Liste (Nothing, solange kein Artikel gesetzt ist).</summary>
        Public ReadOnly Property Items As List(Of Galnelio.Artikel.Modulverteiler)
            Get
                If Modulverteiler Is Nothing Then Return Nothing
                Return New List(Of Galnelio.Artikel.Modulverteiler) From {Modulverteiler}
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
                Return Modulverteiler
            End Get
        End Property
    End Class

End Namespace
