Namespace Galnelio.Stueckliste

    ''' <summary>
    ''' Die Preise einer Position, wie der Gesamtpreis der Stückliste (Projekt.calcStuecklisteGesamtpreis)
    ''' sie zusammenzählt: der Nettogesamtpreis (Preis mal Anzahl mal Verpackungseinheit, wie der
    ''' Warenkorb ihn zeigt) und die Einzelpreise der optionalen und der negativen Optionen; die
    ''' Stückliste führt keine Optionspositionen, diese sind 0.
    ''' </summary>
    Partial Public Class BillOfMaterialsItem

        Public Function GP_Netto() As Decimal
            If Me.Artikel Is Nothing Then Return 0D
            Return Me.Artikel.Preis * Me.Anzahl * Me.VerpackungsEinheit
        End Function

        Public ReadOnly Property EP_Optional() As Decimal
            Get
                Return 0D
            End Get
        End Property

        Public ReadOnly Property EP_NegativOption() As Decimal
            Get
                Return 0D
            End Get
        End Property

    End Class

End Namespace
