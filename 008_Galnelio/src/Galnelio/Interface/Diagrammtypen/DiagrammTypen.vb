Namespace Galnelio.Interface.Diagrammtypen

    ''' <summary>
    ''' Wie eine Datenreihe gezeichnet wird; getAnzahlBalkendiagramme zählt die Reihen mit dem Wert 1.
    ''' </summary>
    Public Enum DiagrammTypen
        Liniendiagramm = 0
        Balkendiagramm = 1
    End Enum

End Namespace
