Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Stufe Überspannungsschutz für die Auslegung (Anzahl und Artikel, wie die Stückliste sie liest).
    ''' </summary>
    Public Class Ueberspannungsschutz
        Inherits Base

        ''' <summary>Der Artikel des Überspannungsschutzes.</summary>
        Public Property Schutzartikel As Galnelio.Artikel.Artikel
    End Class

End Namespace
