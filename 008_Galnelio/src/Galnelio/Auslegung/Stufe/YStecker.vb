Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Y-Stecker-Stufe für die Auslegung.
    ''' </summary>
    Public Class YStecker
        Inherits Base
        Public Property YSteckerStecker As Galnelio.Artikel.Verbindung
        Public Property YSteckerBuchse As Galnelio.Artikel.Verbindung
    End Class

End Namespace
