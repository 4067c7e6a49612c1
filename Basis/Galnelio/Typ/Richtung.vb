Namespace Galnelio.Typ

    ''' <summary>
    ''' Richtung auf dem Dach, von oben auf die Zeichnung gesehen.
    ''' </summary>
    Public Enum Richtung
        UNBEKANNT
        OBEN
        UNTEN
        LINKS
        RECHTS
    End Enum

End Namespace
