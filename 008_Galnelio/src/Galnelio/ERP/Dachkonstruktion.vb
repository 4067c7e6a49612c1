Namespace Galnelio.ERP

    ''' <summary>
    ''' Dachkonstruktion, wie die Projektdaten für das ERP sie nennen.
    ''' </summary>
    Public Enum Dachkonstruktion
        UNBEKANNT
        SPARRENDACH
        PFETTENDACH
        DACHKONSTRUKTION_QUERLATTUNG
        BETONDACH
        BLECHDACH
    End Enum

End Namespace
