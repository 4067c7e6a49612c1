Namespace Galnelio.Stueckliste

    ' Used by the parts-list columns of ModPVscout.52: the values a position shows.
    Partial Public Class BillOfMaterialsItem

        ''' <summary>Die Reihenfolge der Position in der Liste, ihre Positionsnummer.</summary>
        Public ReadOnly Property reihenfolge As Integer
            Get
                Return Me.Position
            End Get
        End Property

        ''' <summary>Die Anzahl samt Verschnitt; die Position führt keinen Verschnitt, also ihre Anzahl.</summary>
        Public ReadOnly Property AnzahlMitVerlust As Decimal
            Get
                Return Me.Anzahl
            End Get
        End Property

        ''' <summary>Die Bezeichnung des Artikels (seine erste Beschreibung) ohne den Hersteller.</summary>
        Public ReadOnly Property BezeichnungOhneHersteller As String
            Get
                If Me.Artikel Is Nothing OrElse Me.Artikel.ArtikelText Is Nothing Then Return String.Empty
                Return Me.Artikel.ArtikelText.getArtikelText()
            End Get
        End Property

    End Class

End Namespace
