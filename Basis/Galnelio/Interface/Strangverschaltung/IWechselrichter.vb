Namespace Galnelio.Interface.Strangverschaltung

    ''' <summary>
    ''' Ein Wechselrichter, an dem Stränge verschaltet werden.
    ''' </summary>
    Public Interface IWechselrichter
        ReadOnly Property Artikelnummer As String
        ReadOnly Property Bezeichnung As String
        ReadOnly Property Hersteller As String
        ReadOnly Property AnzahlAnschlussklemmen As Integer
    End Interface

End Namespace
