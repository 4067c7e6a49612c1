Namespace Galnelio.Interface.Gestellsystem

    Public Interface IGestellsystem
    End Interface

End Namespace
