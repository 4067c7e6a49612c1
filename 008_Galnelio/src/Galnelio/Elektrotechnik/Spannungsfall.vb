Namespace Galnelio.Elektrotechnik

    ''' <summary>
    ''' Spannungsfall einer AC-Leitung in Prozent der Bezugsspannung, aus Wirkleistung, cos phi und
    ''' Leitungswiderstand (ohne Blindanteil der Leitung), wie ACBerechnungen ihn rechnet.
    ''' </summary>
    Public Module Spannungsfall

        ''' <summary>
        ''' Einphasiger Stromkreis: Hin- und Rückleiter führen den Strom, ΔU = 2 · R · I mit
        ''' I = P / (U · cos phi). 4600 W, cos phi 1, 0,5 Ω, 230 V: 20 A, 20 V, 8,70 %.
        ''' </summary>
        Public Function SpannungsabfallEinphasig_Prozent(ByVal p_Wirkleistung_W As Decimal, ByVal p_cosPhi As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal, ByVal p_Bezugspannung_V As Decimal) As Decimal
            Return 2D * getSpannungsabfallLeiter_V(p_Wirkleistung_W, p_cosPhi, p_Leitungswiderstand_Ohm, p_Bezugspannung_V) / p_Bezugspannung_V * 100D
        End Function

        ''' <summary>
        ''' Je Phase eines gleich belasteten Drehstromkreises (der Neutralleiter bleibt stromlos):
        ''' ΔU = R · I. 4600 W, cos phi 1, 0,5 Ω, 230 V: 20 A, 10 V, 4,35 %.
        ''' </summary>
        Public Function SpannungsabfallGesamtEinphasig_Prozent(ByVal p_Wirkleistung_W As Decimal, ByVal p_cosPhi As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal, ByVal p_Bezugspannung_V As Decimal) As Decimal
            Return getSpannungsabfallLeiter_V(p_Wirkleistung_W, p_cosPhi, p_Leitungswiderstand_Ohm, p_Bezugspannung_V) / p_Bezugspannung_V * 100D
        End Function

        ''' <summary>Spannungsfall auf einem Leiter: R · P / (U · cos phi); 0 bei cos phi 0.</summary>
        Private Function getSpannungsabfallLeiter_V(ByVal p_Wirkleistung_W As Decimal, ByVal p_cosPhi As Decimal, ByVal p_Leitungswiderstand_Ohm As Decimal, ByVal p_Bezugspannung_V As Decimal) As Decimal
            If p_cosPhi = 0D OrElse p_Bezugspannung_V = 0D Then Return 0D
            Return p_Leitungswiderstand_Ohm * p_Wirkleistung_W / (p_Bezugspannung_V * p_cosPhi)
        End Function

    End Module

End Namespace
