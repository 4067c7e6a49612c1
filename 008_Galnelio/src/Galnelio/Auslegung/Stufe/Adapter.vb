Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Adapter-Stufe für die Auslegung: Stecker und Buchse des Adapters.
    ''' </summary>
    Public Class Adapter
        Inherits Base
        Public Property AdapterStecker As Galnelio.Artikel.Verbindung
        Public Property AdapterBuchse As Galnelio.Artikel.Verbindung
    End Class

End Namespace
