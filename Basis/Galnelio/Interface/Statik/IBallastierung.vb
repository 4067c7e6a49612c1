Namespace Galnelio.Interface.Statik

    Public Interface IBallastierung
    End Interface

End Namespace
