Namespace Galnelio.Interface.Object

    ''' <summary>
    ''' Ein Objekt, das sich selbst kopieren kann.
    ''' </summary>
    Public Interface IObject
        Function Copy() As Object
    End Interface

End Namespace
