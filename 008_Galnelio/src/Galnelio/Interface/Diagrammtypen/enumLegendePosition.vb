Namespace Galnelio.Interface.Diagrammtypen

    ''' <summary>
    ''' Die Ecke des Diagramms, in der die Legende steht.
    ''' </summary>
    Public Enum enumLegendePosition
        obenLinks
        obenRechts
        untenLinks
        untenRechts
    End Enum

End Namespace
