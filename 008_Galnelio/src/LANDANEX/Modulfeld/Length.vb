Namespace LANDANEX.Modulfeld
    ''' <summary>
    ''' Umrechnung von Längeneinheiten für die Modulfelder.
    ''' </summary>
    Public Module Length

        ''' <summary>Millimeter je Zentimeter.</summary>
        Public Const Millimeter_In_Zentimeter As Double = 10

        ''' <summary>Millimeter in Meter, z. B. 700 mm ergeben 0,7 m.</summary>
        Public Function mm_to_m(ByVal p_Wert_mm As Double) As Double
            Return p_Wert_mm / 1000
        End Function

        ''' <summary>Millimeter in Meter, höchstens bis zur Grenze (geschrieben von seinem Aufrufer,
        ''' FlexOstWestAufstaenderung.5.vb hph): z. B. 150 mm mit Grenze 0,1 ergeben 0,1.</summary>
        Public Function mm_to_m(ByVal p_Wert_mm As Double, ByVal p_Maximum As Double) As Double
            Return Math.Min(mm_to_m(p_Wert_mm), p_Maximum)
        End Function

    End Module
End Namespace
