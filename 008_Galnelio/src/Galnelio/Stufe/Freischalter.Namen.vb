Namespace Galnelio.Stufe

    Partial Public Class Freischalter

        ''' <summary>
        ''' Die Kabelstränge, die aus der Stufe gehen (aus PrintRangeAuslegung.9 geschrieben): die
        ''' Ausgänge des Artikels (StranganzahlMax_Ausgang) je Freischalter der Stufe; 0 ohne Artikel.
        ''' </summary>
        Public ReadOnly Property AnzahlAusgaenge() As Integer
            Get
                If m_Freischalter Is Nothing Then Return 0
                Return Me.Anzahl * m_Freischalter.StranganzahlMax_Ausgang
            End Get
        End Property

    End Class

End Namespace
