Namespace Galnelio.ERP

    ''' <summary>
    ''' Dacheindeckung, wie die Projektdaten für das ERP sie nennen.
    ''' </summary>
    Public Enum Dacheindeckung
        UNBEKANNT
        ZIEGEL_DACHPFANNE
        BIBERSCHWANZ
        MOENCH_NONNE
        SCHIEFER
        WELLETERNIT
        TRAPEZBLECH
        BLECHFALZ
        KALZIPDACH
        BITUMEN
    End Enum

End Namespace
