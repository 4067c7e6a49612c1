Namespace Galnelio.Interface.Strangverschaltung

    ''' <summary>
    ''' Ein Wechselrichter, an dem Stränge verschaltet werden.
    ''' </summary>
    Public Interface IWechselrichter
        ReadOnly Property Artikelnummer As String
    End Interface

End Namespace
