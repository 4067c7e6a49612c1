Namespace PVscout.Interfaces

    ''' <summary>
    ''' Eine Trägerschiene eines Gestellsystems.
    ''' </summary>
    Public Interface ITraegerprofil
        Function getTraegerprofillName() As String
    End Interface

End Namespace
