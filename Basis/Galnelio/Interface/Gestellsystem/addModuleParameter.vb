Namespace Galnelio.Interface.Gestellsystem

    Public Class addModuleParameter
    End Class

End Namespace
