Namespace Galnelio.Interface.Zeichnung

    Public Interface IPVModul
    End Interface

End Namespace
