Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Stufe DC-Sicherung für die Auslegung (Anzahl und Artikel, wie die Stückliste sie liest).
    ''' </summary>
    Public Class DCSicherung
        Inherits Base

        ''' <summary>Der Sicherungsartikel.</summary>
        Public Property Sicherungsartikel As Galnelio.Artikel.Sicherung
    End Class

End Namespace
