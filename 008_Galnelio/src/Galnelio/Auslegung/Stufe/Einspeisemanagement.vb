Namespace Galnelio.Auslegung.Stufe

    ''' <summary>
    ''' Datensatz der Stufe Einspeisemanagement für die Auslegung (Anzahl und Artikel, wie die Stückliste sie liest).
    ''' </summary>
    Public Class Einspeisemanagement
        Inherits Base

        ''' <summary>Das Gerät des Einspeisemanagements.</summary>
        Public Property Geraet As Galnelio.Artikel.Artikel

        ''' <summary>Sein Zubehör (gleiche Anzahl wie das Gerät).</summary>
        Public Property Zubehoer As Galnelio.Artikel.Artikel
    End Class

End Namespace
