Namespace Galnelio.Interface.Object

    Public Interface IObject
        Function Copy() As Object
    End Interface

End Namespace
