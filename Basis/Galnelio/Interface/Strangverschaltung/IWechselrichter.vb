Namespace Galnelio.Interface.Strangverschaltung

    Public Interface IWechselrichter
    End Interface

End Namespace
