' Computes a ratio for one wiring object and a cable route between two points. The route is given
' by a start/end pair of PerepherieIndex values. calcSpannungsabfall_ProzentproMeter picks a rule
' for that pair and derives a factor (spannungssatz) and the largest scaled Wirkwiederstand among
' the wiring's terminal clamps, then divides factor times cable length by that resistance. Both
' values are scaled by anzahlVerschaltung, which reads how often the wiring is built from the
' combinations of the global g_projekt. The result is -1 when nothing could be derived, otherwise
' a ratio capped at 1; Option Strict Off lets the Object parameters be read late-bound.
Option Strict Off
Option Explicit On
Imports Galnelio.Typ
Imports Galnelio.Auslegung

Partial Public Module ModPVscout


    ''' <summary>
    ''' Each If block below matches one distinct start/end pair, so at most one block runs; any
    ''' other pair leaves both values at their sentinel. Clamp entries that are Nothing are skipped
    ''' in every loop, but the per-string counts divide the full array Length, which includes them.
    ''' </summary>
    Private Function calcSpannungsabfall_ProzentproMeter(ByVal p_Verschaltung As Object, ByVal p_kabelstrecke As Object, ByVal p_startId As Object, ByVal p_endId As Object, ByVal p_DachID As Integer) As Double

        ' Decimal.MinValue marks the value as not yet set, and the check at the end turns an unset
        ' value into the -1 result.
        Dim spannungssatz As Decimal = Decimal.MinValue
        ' Running maximum of Wirkwiederstand times the build count; starting at MinValue makes the
        ' first non-null clamp always replace it, and the <= test lets an equal value replace it
        ' too.
        Dim widerstand As Decimal = Decimal.MinValue

        ' von Wechselrichter bis DCF
        If p_startId = PerepherieIndex.WR AndAlso p_endId = PerepherieIndex.DCF Then
            ' With exactly one PV entry the factor is a sum over the clamps; with several it
            ' becomes a clamp count per string times the build count.
            If CInt(p_Verschaltung.PV.Count) = 1 Then
                For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                    If klemme IsNot Nothing Then
                        If spannungssatz = Decimal.MinValue Then
                            spannungssatz = 0
                        End If
                        ' The build count is fetched again on every use, and each call rescans the
                        ' project's combinations.
                        spannungssatz = spannungssatz + CDec(klemme.Spannungsabfall) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                            widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        End If
                    End If
                Next
            Else
                ' Clamps per string, rounded up: 5 array slots over 2 PV entries gives 2.5,
                ' ceiling 3, so the factor is 3 times the build count. A PV count of zero makes
                ' the Double division infinite or NaN, and CInt then throws an OverflowException.
                Dim anzahlProStrang As Integer = CInt(Math.Ceiling(CInt(p_Verschaltung.Anschlussklemmen.Length) / CInt(p_Verschaltung.PV.Count)))
                ' This factor is set even when every clamp is Nothing; the resistance then stays
                ' unset and the result is still -1.
                spannungssatz = anzahlProStrang * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                    If klemme IsNot Nothing Then
                        If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                            widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        End If
                    End If
                Next
            End If
        End If

        ' von Wechselrichter bis MV1
        If p_startId = PerepherieIndex.WR AndAlso p_endId = PerepherieIndex.MV1 Then
            ' Same two rules as the DCF route, but the string count comes from MVV instead of PV.
            If CInt(p_Verschaltung.MVV.Count) = 1 Then
                For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                    If klemme IsNot Nothing Then
                        If spannungssatz = Decimal.MinValue Then
                            spannungssatz = 0
                        End If
                        spannungssatz = spannungssatz + CDec(klemme.Spannungsabfall) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                            widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        End If
                    End If
                Next
            Else
                ' Rounded up as above: 4 slots over 3 MVV entries gives a factor of 2 times the
                ' build count.
                Dim anzahlProStrang As Integer = CInt(Math.Ceiling(CInt(p_Verschaltung.Anschlussklemmen.Length) / CInt(p_Verschaltung.MVV.Count)))
                spannungssatz = anzahlProStrang * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                    If klemme IsNot Nothing Then
                        If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                            widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        End If
                    End If
                Next
            End If
        End If

        ' von Wechselrichter bis PV
        If p_startId = PerepherieIndex.WR AndAlso p_endId = PerepherieIndex.PV Then
            ' Here the factor does not depend on the clamp: it becomes the build count as soon as
            ' one non-null clamp exists, while the loop still finds the largest resistance.
            For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                If klemme IsNot Nothing Then
                    If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                        spannungssatz = CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                    End If
                End If
            Next
        End If

        ' von DCF bis MV1
        If p_startId = PerepherieIndex.DCF AndAlso p_endId = PerepherieIndex.MV1 Then
            If CInt(p_Verschaltung.MVV.Count) = 1 Then
                For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                    If klemme IsNot Nothing Then
                        If spannungssatz = Decimal.MinValue Then
                            spannungssatz = 0
                        End If
                        ' Unlike the other sums, this one scales each drop by AnzahlStraenge
                        ' rather than by the build count; the resistance below still uses the
                        ' build count.
                        spannungssatz = spannungssatz + CDec(klemme.Spannungsabfall) * CDec(p_Verschaltung.AnzahlStraenge)
                        If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                            widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        End If
                    End If
                Next
            Else
                Dim anzahlProStrang As Integer = CInt(Math.Ceiling(CInt(p_Verschaltung.Anschlussklemmen.Length) / CInt(p_Verschaltung.MVV.Count)))
                spannungssatz = anzahlProStrang * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                    If klemme IsNot Nothing Then
                        If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                            widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        End If
                    End If
                Next
            End If
        End If

        ' von DCF bis PV
        If p_startId = PerepherieIndex.DCF AndAlso p_endId = PerepherieIndex.PV Then
            ' Same rule as the inverter-to-PV route: the factor equals the build count.
            For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                If klemme IsNot Nothing Then
                    If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                        spannungssatz = CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                    End If
                End If
            Next
        End If

        ' von MV1 bis PV
        If p_startId = PerepherieIndex.MV1 AndAlso p_endId = PerepherieIndex.PV Then
            For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                If klemme IsNot Nothing Then
                    If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                        spannungssatz = CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                    End If
                End If
            Next
        End If

        ' von MV2 bis PV
        If p_startId = PerepherieIndex.MV2 AndAlso p_endId = PerepherieIndex.PV Then
            For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                If klemme IsNot Nothing Then
                    If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                        spannungssatz = CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                    End If
                End If
            Next
        End If

        ' A separate sentinel for this sum, so that an array holding only Nothing leaves
        ' spannungssatz unset and yields -1.
        Dim spannungsabfallSumme As Decimal = Decimal.MinValue

        ' von MV1 bis MV2
        If p_startId = PerepherieIndex.MV1 AndAlso p_endId = PerepherieIndex.MV2 Then
            For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                If klemme IsNot Nothing Then
                    If spannungsabfallSumme = Decimal.MinValue Then
                        spannungsabfallSumme = 0
                    End If
                    ' The raw drops are summed without scaling; the build count is applied once
                    ' after averaging.
                    spannungsabfallSumme = spannungsabfallSumme + CDec(klemme.Spannungsabfall)
                    If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                        widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                    End If
                End If
            Next
            If spannungsabfallSumme <> Decimal.MinValue Then
                ' Averages the summed drop over the distributor count and rounds to a whole number
                ' with Decimal banker's rounding: sums of 7 and 5 over 2 distributors give 3.5
                ' rounded to 4 and 2.5 rounded to 2. A distributor count of zero throws a
                ' DivideByZeroException.
                spannungsabfallSumme = Math.Round(spannungsabfallSumme / CInt(p_Verschaltung.Verteiler.Count))
                spannungssatz = spannungsabfallSumme * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
            End If
        End If

        ' von YST bis PV
        If p_startId = PerepherieIndex.YST AndAlso p_endId = PerepherieIndex.PV Then
            ' The factor equals the build count, as on the other routes that end at PV.
            For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                If klemme IsNot Nothing Then
                    If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                        spannungssatz = CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                    End If
                End If
            Next
        End If

        ' von DCF bis YST
        If p_startId = PerepherieIndex.DCF AndAlso p_endId = PerepherieIndex.YST Then
            For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                If klemme IsNot Nothing Then
                    If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                        ' Routes that end at YST use twice the build count as factor; the same
                        ' doubling holds for all four starting points below.
                        spannungssatz = 2 * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                    End If
                End If
            Next
        End If

        ' von Wechselrichter bis YST
        If p_startId = PerepherieIndex.WR AndAlso p_endId = PerepherieIndex.YST Then
            For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                If klemme IsNot Nothing Then
                    If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                        spannungssatz = 2 * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                    End If
                End If
            Next
        End If

        ' von MV1 bis YST
        If p_startId = PerepherieIndex.MV1 AndAlso p_endId = PerepherieIndex.YST Then
            For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                If klemme IsNot Nothing Then
                    If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                        spannungssatz = 2 * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                    End If
                End If
            Next
        End If

        ' von MV2 bis YST
        If p_startId = PerepherieIndex.MV2 AndAlso p_endId = PerepherieIndex.YST Then
            For Each klemme As Anschlussklemme.Data In CType(p_Verschaltung.Anschlussklemmen, Anschlussklemme.Data())
                If klemme IsNot Nothing Then
                    If widerstand <= CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID)) Then
                        spannungssatz = 2 * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                        widerstand = CDec(klemme.Wirkwiederstand) * CDec(anzahlVerschaltung(p_Verschaltung, p_DachID))
                    End If
                End If
            Next
        End If

        ' A value still at its sentinel means the pair has no rule or the route had no non-null
        ' clamp.
        If spannungssatz = Decimal.MinValue Or widerstand = Decimal.MinValue Then
            Return -1
        End If

        ' Factor times cable length relative to the largest resistance: factor 3, length 10 and
        ' resistance 60 give 0.5. Products equal to or above the resistance fall through to the
        ' cap.
        If spannungssatz * CDec(p_kabelstrecke) < widerstand Then
            Return CDbl(spannungssatz * CDec(p_kabelstrecke) / widerstand)
        End If

        ' Any product that reaches or exceeds the resistance is reported as 1, so a derived result
        ' never exceeds 1.
        Return 1

    End Function

    ''' <summary>
    ''' Wie oft die Verschaltung in der Kombination des Projekts verbaut wird, die sie enthält
    ''' (m_listVerschaltungenWieOft); 1, wenn keine Kombination des Projekts sie enthält. Das Projekt
    ''' hält eine Kombinationsliste für alle Dächer, p_DachID wählt darin nichts aus.
    ''' </summary>
    Private Function anzahlVerschaltung(ByVal p_Verschaltung As Object, ByVal p_DachID As Integer) As Integer
        ' Without a project or a combination list, every wiring counts as built once.
        If g_projekt IsNot Nothing AndAlso g_projekt.Kombination IsNot Nothing Then
            ' The first combination that contains the wiring decides; later combinations are not
            ' consulted.
            For Each kombination As Galnelio.Auslegung.Kombination.Data In g_projekt.Kombination.getKombinationen()
                If kombination Is Nothing Then Continue For
                ' The wiring's position in the combination's wiring list is used as the index into
                ' the parallel count list m_listVerschaltungenWieOft.
                Dim index As Integer = kombination.getVerschaltungen(False).IndexOf(TryCast(p_Verschaltung, Verschaltung))
                If index >= 0 AndAlso index < kombination.m_listVerschaltungenWieOft.Count Then
                    Return kombination.m_listVerschaltungenWieOft(index)
                End If
                ' Found, but the count list is too short to hold its entry: the wiring counts
                ' once, and no later combination is searched.
                If index >= 0 Then Return 1
            Next
        End If
        Return 1
    End Function

End Module
