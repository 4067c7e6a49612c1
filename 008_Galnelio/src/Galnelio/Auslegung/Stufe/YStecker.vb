Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Y-Stecker-Stufe für die Auslegung.
    ''' </summary>
    Public Class YStecker
        Inherits Base
        Public Property YSteckerStecker As Galnelio.Artikel.Verbindung
        Public Property YSteckerBuchse As Galnelio.Artikel.Verbindung

        ''' <summary>Die Eingangsseite des Y-Steckers (seine Buchse).</summary>
        Public ReadOnly Property Eingang As Galnelio.Artikel.Verbindung
            Get
                Return YSteckerBuchse
            End Get
        End Property

        ''' <summary>Die Ausgangsseite des Y-Steckers (sein Stecker).</summary>
        Public ReadOnly Property Ausgang As Galnelio.Artikel.Verbindung
            Get
                Return YSteckerStecker
            End Get
        End Property

        ''' <summary>Der Artikel der Stufe, wie die Standardverkabelung prüft, ob die Stufe besteht.</summary>
        Public ReadOnly Property Wert As Object
            Get
                Return YSteckerStecker
            End Get
        End Property
    End Class

End Namespace
