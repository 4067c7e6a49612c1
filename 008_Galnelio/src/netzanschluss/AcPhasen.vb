Namespace netzanschluss

    ''' <summary>
    ''' Vefügbare WR-Leistung (kVA), aufgeteilt nach Phasen L1, L2, L3
    ''' </summary>
    Public Class AcPhasen

        Property LeistungPhase1_kVA As Double
        Property LeistungPhase2_kVA As Double
        Property LeistungPhase3_kVA As Double

        ''' <summary>
        ''' Recomputed on every call, so phase changes always show; e.g. 3.7 + 3.7 + 4.6 = 12.0.
        ''' </summary>
        Function GetSumme_kVA() As Double
            Return LeistungPhase1_kVA + LeistungPhase2_kVA + LeistungPhase3_kVA
        End Function

    End Class

End Namespace
