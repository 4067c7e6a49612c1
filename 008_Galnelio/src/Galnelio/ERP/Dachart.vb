Namespace Galnelio.ERP

    ''' <summary>
    ''' Dachform, wie die Projektdaten für das ERP sie nennen.
    ''' </summary>
    Public Enum Dachart
        SATTELDACH
        WALMDACH
        KRUEPPELWALMDACH
        PULTDACH
        FLACHDACH
    End Enum

End Namespace
