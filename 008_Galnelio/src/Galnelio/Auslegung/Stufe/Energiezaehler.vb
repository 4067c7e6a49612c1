Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Stufe Energiezähler für die Auslegung (Anzahl und Artikel, wie die Stückliste sie liest).
    ''' </summary>
    Public Class Energiezaehler
        Inherits Base

        ''' <summary>Der Zählerartikel.</summary>
        Public Property Zaehlerartikel As Galnelio.Artikel.Artikel
    End Class

End Namespace
