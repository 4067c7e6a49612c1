Namespace Galnelio.Interface.Gestellsystem

    ''' <summary>
    ''' Das Modulfeld eines Gestellsystems (IGestellsystem.IModulfeld).
    ''' </summary>
    Public Interface IModulfeld
    End Interface

End Namespace
