Namespace Galnelio.ERP

    ''' <summary>
    ''' Blitz- und Überspannungsschutz eines Dachs in den Projektdaten für das ERP.
    ''' </summary>
    Public Enum BlitzschutzTyp
        KEIN_BLITZSCHUTZ
        BLITZSCHUTZ_TYP_2
        BLITZSCHUTZ_UESS_1
        BLITZSCHUTZ_UESS_2
    End Enum

End Namespace
