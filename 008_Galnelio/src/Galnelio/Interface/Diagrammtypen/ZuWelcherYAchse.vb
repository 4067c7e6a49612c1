Namespace Galnelio.Interface.Diagrammtypen

    ''' <summary>
    ''' An welcher y-Achse eine Datenreihe hängt; getAnzahlKennlinienAnY1Achse zählt die Reihen mit
    ''' dem Wert 0.
    ''' </summary>
    Public Enum ZuWelcherYAchse
        y1Achse = 0
        y2Achse = 1
    End Enum

End Namespace
