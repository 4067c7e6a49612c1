Namespace Galnelio.Interface.Gestellsystem

    ''' <summary>
    ''' A rack system laid in two layers (base rails crossed by module rails).
    ''' </summary>
    Public Interface IZweidimensionalesGestell
    End Interface

End Namespace
