Namespace Galnelio.Auslegung.Kombination

    ''' <summary>
    ''' Ergebnis der Abschätzung, wie viele Module die Dachflächen für eine Indikation tragen.
    ''' </summary>
    Public Class AbschaetzungDachFlaecheErgebnis

    End Class

End Namespace
