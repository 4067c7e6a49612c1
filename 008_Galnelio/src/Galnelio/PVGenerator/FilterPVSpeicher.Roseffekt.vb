Namespace Galnelio.PVGenerator

    Partial Public Class FilterPVSpeicher

        ''' <summary>
        ''' Ob der Filter mit dem Ro-Effekt arbeitet: der Speicherfilter setzt ihn, wenn nur die
        ''' Speicher der Hersteller gezeigt werden, die die Wechselrichter der Auslegung nennen, und
        ''' nimmt ihn zurück, wenn der Effekt abgeschaltet ist.
        ''' </summary>
        Public Property Roseffekt As Boolean

        ''' <summary>
        ''' Die Wahl der eigenen Artikel (Häkchen und Ja/Nein) und das Häkchen der Artikelauswahl, wie der Speicherfilter sie
        ''' beim Zeigen eines gespeicherten Filters liest (aus den Aufrufern geschrieben): gehaltene Werte, aus bis gesetzt.
        ''' </summary>
        Public Property EigeneCheck As Boolean
        Public Property eigenerArtikel As Boolean
        Public Property ArtikelauswahlCheck As Boolean

        ''' <summary>Die Speicherklasse, die der Filter wählt (gehaltener Wert, nichts gewählt bis gesetzt).</summary>
        Public Property Speicherklasse As Object

    End Class

End Namespace
