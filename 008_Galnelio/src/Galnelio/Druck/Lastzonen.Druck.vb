Namespace Galnelio.Standort.Typ

    ' Ob eine Zone des Standorts von Hand gesetzt ist (statt aus der Standortliste bestimmt); die
    ' Zusammenfassung druckt dann einen Hinweis. Von ihr her geschrieben, gehalten (False, bis die
    ' Eingabe des Standorts sie setzt).

    Partial Public Class Gelaendekategorie
        Public Property IsManuell As Boolean
    End Class

    Partial Public Class Windlastzone
        Public Property IsManuell As Boolean
    End Class

    Partial Public Class Schneelastzone
        Public Property IsManuell As Boolean
    End Class

End Namespace
