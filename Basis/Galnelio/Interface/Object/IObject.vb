Namespace Galnelio.Interface.Object

    Public Interface IObject
    End Interface

End Namespace
