Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Reduzierer-Stufe für die Auslegung.
    ''' </summary>
    Public Class Reduzierer
        Inherits Base
        Public Property Reduzierer As Object
    End Class

End Namespace
