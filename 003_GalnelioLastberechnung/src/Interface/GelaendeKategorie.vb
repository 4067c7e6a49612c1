Namespace Global.Galnelio.Interface.Statik

    ''' <summary>
    ''' Geländekategorien, für die eine Windlastberechnung kein Ergebnis liefert. Der Wert -1 ist
    ''' die Kennung "kein Ergebnis / nicht gesetzt", die auch die Windlastklassen verwenden.
    ''' </summary>
    Friend Enum GelaendeKategorie
        kleineNaturstadt = -1
    End Enum

End Namespace
