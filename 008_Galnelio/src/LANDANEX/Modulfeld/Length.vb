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

    End Module
End Namespace
