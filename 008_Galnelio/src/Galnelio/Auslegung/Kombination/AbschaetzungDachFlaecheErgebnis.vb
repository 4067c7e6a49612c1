Namespace Galnelio.Auslegung.Kombination

    ''' <summary>
    ''' Ergebnis der Abschätzung, wie viele Module die Dachflächen für eine Indikation tragen:
    ''' die Modulanzahl je Dach, die gewählten Speicher und welcher Anteil der Leistung AC- bzw.
    ''' DC-seitig begrenzt ist (als Anteil, 1 = 100 %).
    ''' </summary>
    Public Class AbschaetzungDachFlaecheErgebnis

        Public Property ModulVerteilung As List(Of Galnelio.Auslegung.MehrereDaecher.UebergabeParameter.DachInfo)
        Public Property GewaehlteAkkus As List(Of Galnelio.Artikel.PvSpeicher)
        Public Property ACAnteil As Double
        Public Property DCAnteil As Double

    End Class

End Namespace
