Namespace Galnelio.ACAnschlussPlan

    Partial Public Class ItemUnterverteilung

        ' Used by ModPVscout.62 setSpannungsabfallUV: the voltage drop of the line to the
        ' sub-distribution in percent of the reference voltage, at the rated current of its overcurrent
        ' protection: ΔU = k·I·R·cosφ with R the resistance of one conductor, k = 2 for one phase (out and
        ' back), 1 per phase for three phases. No rated current set (-1): 0.
        Public Function getSpannungsabfallInProzent(ByVal p_cosPhi As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal, ByVal p_Bezugspannung_V As Decimal) As Decimal
            If p_Bezugspannung_V <= 0D OrElse UeberstromschutzNennstrom <= 0D Then Return 0D
            Dim faktor As Decimal = If(Phasenanzahl = 1, 2D, 1D)
            Return faktor * UeberstromschutzNennstrom * p_Leitungswiderstand_Ohm * p_cosPhi / p_Bezugspannung_V * 100D
        End Function

    End Class

End Namespace
