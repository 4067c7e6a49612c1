''' <summary>
''' Shared helper that takes a wind pressure in kN per square metre and computes 0.6 times its
''' square divided by 1000 in a local value.
''' </summary>
Public Class Umrechnung

    Public Shared Function berechneWindgeschwindigkeitAusWinddruck_m_pro_s(ByVal winddruck_kN_pro_m2 As Double) As Double
        Dim windgeschwindigkeit_m_pro_s As Double
        Dim winddruck_mm_pro_m2 As Double = 0.6 * winddruck_kN_pro_m2 * winddruck_kN_pro_m2 / 1000
        Return windgeschwindigkeit_m_pro_s
    End Function

    Public Sub New()
    End Sub

End Class
