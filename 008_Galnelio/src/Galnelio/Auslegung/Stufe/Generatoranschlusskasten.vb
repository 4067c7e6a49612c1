Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Stufe Generatoranschlusskasten für die Auslegung (Anzahl und Artikel, wie die Stückliste sie liest).
    ''' </summary>
    Public Class Generatoranschlusskasten
        Inherits Base

        ''' <summary>Das Gehäuse des Kastens.</summary>
        Public Property Gehaeuse As Galnelio.Artikel.Artikel

        ''' <summary>Die Klemmen eines Kastens.</summary>
        Public Property Klemmen As Galnelio.Artikel.Artikel
    End Class

End Namespace
