' Generates candidate string layouts for inverters with several MPP trackers and then maps them
' onto physical terminals. VerschalteMultiMPPStandart walks string lengths and string totals
' downward, spreads the strings over the trackers with per-tracker string lengths taken from
' GetModulVerteilungsMatrix, and keeps layouts whose module total and PV power fall inside the
' given bands. Those layouts hold one entry per tracker. SetzeKlemmenOhneZubehoer and
' SetzeYSteckerEinstufigMultiMPPT take such a list and expand each layout to one entry per
' terminal slot, using the per-tracker terminal counts from getAnschlussklemmenProMPPTVerteilung.
' The second variant lets two strings share a terminal through a Y connector and attaches a
' connector stage looked up for the module's DC connector type.
Imports System.Xml.Serialization
Imports Datentypen
Imports Galnelio.Interface.Strangverschaltung
Imports Galnelio.Interface
Imports Galnelio.Typ

Namespace Galnelio
Partial Public Class Verschaltung
    Implements IXmlSerializable, IVerschaltung

    ''' <summary>
    ''' Returns False only when the array has more than one entry and at least one of them differs
    ''' from p_minanzahl, so arrays of length zero or one always give True.
    ''' GetModulVerteilungsMatrix uses it to see whether every tracker has been lowered to the
    ''' minimum, e.g. {2,2} with minimum 2 gives True and {3,2} gives False.
    ''' </summary>
    Private Shared Function arrCheckerFuerModulvereilungsmatrix(p_Arr As Object, p_minanzahl As Integer) As Boolean
        Dim i As Integer = 0
        Dim ende As Integer = 0

        arrCheckerFuerModulvereilungsmatrix = True

        If (p_Arr.GetLength(0) > 1) Then
            ende = p_Arr.GetLength(0) - 1
            For i = 0 To ende
                If (p_Arr(i) <> p_minanzahl) Then
                    arrCheckerFuerModulvereilungsmatrix = False
                End If
            Next
        End If

    End Function

    ''' <summary>
    ''' Builds combinations of string lengths, one value per tracker, each joined with semicolons,
    ''' e.g. "3;2" for two trackers. Every value lies between p_MinAnzahl and p_MaxAnzahl, and the
    ''' first entry always has all trackers at p_MaxAnzahl. Combinations can repeat: for max 3, min
    ''' 2 and two trackers the result is 3;3, 3;2, 3;3, 2;3, 3;3, 2;3, 2;2, 3;2, 2;2.
    ''' </summary>
    Private Shared Function GetModulVerteilungsMatrix(p_MaxAnzahl As Integer, p_MinAnzahl As Integer, p_AnzahlMppT As Integer) As List(Of String)
        Dim retString As String
        Dim arrMppT() As Integer
        Dim i As Integer
        Dim j As Integer
        Dim t As Integer
        Dim k As Integer
        Dim n As Integer
        Dim x As Integer
        Dim RetList As New List(Of String)
        Dim Spanne As Integer


        ReDim arrMppT(p_AnzahlMppT - 1)
        ' Spanne is how many steps a tracker can be lowered. j is the last tracker and t the one
        ' before it; both are used only by the final Do loop.
        Spanne = p_MaxAnzahl - p_MinAnzahl
        j = p_AnzahlMppT - 1
        t = j - 1
        retString = String.Empty

        For i = 0 To arrMppT.GetLength(0) - 1
            arrMppT(i) = p_MaxAnzahl
        Next

        For i = 0 To arrMppT.GetLength(0) - 1
            retString = retString & arrMppT(i).ToString
            If Not i = arrMppT.GetLength(0) - 1 Then
                retString = retString & ";"
            End If
        Next
        RetList.Add(retString)


        ' With no span there is nothing to vary, so the single all-maximum entry is the whole
        ' result.
        If p_MaxAnzahl = p_MinAnzahl Then
            Return RetList
        End If
        retString = String.Empty

        ' Pass k first sets every tracker still at least k above the minimum to p_MaxAnzahl - k.
        ' Then, from the last tracker to the first, it counts that one tracker down to the minimum
        ' and records each step.
        For k = 0 To Spanne
            For i = 0 To arrMppT.GetLength(0) - 1
                If arrMppT(i) - k >= p_MinAnzahl Then
                    arrMppT(i) = p_MaxAnzahl - k
                End If
            Next
            For i = arrMppT.GetLength(0) - 1 To 0 Step -1
                For n = 1 To Spanne
                    If arrMppT(i) <= p_MinAnzahl Then
                        Exit For
                    End If
                    arrMppT(i) = arrMppT(i) - 1
                    For x = 0 To arrMppT.GetLength(0) - 1
                        retString = retString & arrMppT(x).ToString
                        If Not x = arrMppT.GetLength(0) - 1 Then
                            retString = retString & ";"
                        End If
                    Next
                    RetList.Add(retString)
                    retString = String.Empty
                Next
                ' While not every tracker is at the minimum, trackers still at least k above it
                ' are set back to p_MaxAnzahl - k and that state is recorded as well. Once all are
                ' at the minimum, the array is reset to the maximum before the next tracker is
                ' counted down.
                If arrCheckerFuerModulvereilungsmatrix(arrMppT, p_MinAnzahl) = False Then
                    For x = 0 To arrMppT.GetLength(0) - 1
                        If arrMppT(x) - k >= p_MinAnzahl Then
                            arrMppT(x) = p_MaxAnzahl - k
                        End If
                    Next
                    For x = 0 To arrMppT.GetLength(0) - 1
                        retString = retString & arrMppT(x).ToString
                        If Not x = arrMppT.GetLength(0) - 1 Then
                            retString = retString & ";"
                        End If
                    Next
                    RetList.Add(retString)
                    retString = String.Empty
                Else
                    If k <= Spanne Then
                        For x = 0 To arrMppT.GetLength(0) - 1
                            arrMppT(x) = p_MaxAnzahl
                        Next
                    End If
                End If
            Next
        Next
        ' A second phase starts again with all trackers at the maximum and varies only the tail.
        ' The last tracker is counted down step by step, then the tracker at index t is lowered by
        ' one and copied into the last one. Whenever t reaches 0 it wraps back to j - 1.
        For x = 0 To arrMppT.GetLength(0) - 1
            arrMppT(x) = p_MaxAnzahl
        Next
        Do
            For i = 0 To Spanne
                If arrMppT(j) = p_MinAnzahl Then
                    Exit For
                End If
                arrMppT(j) -= 1
                retString = String.Empty
                For x = 0 To arrMppT.GetLength(0) - 1
                    retString = retString & arrMppT(x).ToString
                    If Not x = arrMppT.GetLength(0) - 1 Then
                        retString = retString & ";"
                    End If
                Next
                RetList.Add(retString)
            Next

            ' The loop ends once the tracker at index 1 has reached p_MinAnzahl after such a step.
            ' In the two-tracker example one pass lowers 3;3 to 3;2, then sets both to 2 and
            ' stops.
            arrMppT(t) -= 1
            arrMppT(j) = arrMppT(t)
            t = t - 1
            If t <= 0 Then t = j - 1

            retString = String.Empty
            For i = 0 To arrMppT.GetLength(0) - 1
                retString = retString & arrMppT(i).ToString
                If Not i = arrMppT.GetLength(0) - 1 Then
                    retString = retString & ";"
                End If
            Next
            RetList.Add(retString)
        Loop Until arrMppT(1) = p_MinAnzahl
        Return RetList
    End Function

    ''' <summary>
    ''' Returns the number of terminals from getAnzahlAnschlussklemmen(i) for each MPP tracker, in
    ''' ListMPPTracker order, or Nothing when no inverter is given.
    ''' </summary>
    Private Shared Function getAnschlussklemmenProMPPTVerteilung(p_Wechselrichter As Object) As Integer()
        Dim temparr() As Integer
        Dim j As Integer
        Dim i As Integer

        If p_Wechselrichter Is Nothing Then
            Return Nothing
        End If

        ' Each entry is that tracker's number of terminals, e.g. two trackers with 2 and 1 give
        ' {2,1}. Callers use each entry as the number of terminal slots on that tracker.
        ReDim temparr(DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker.Count - 1)

        j = DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker.Count - 1
        For i = 0 To j
            temparr(i) = DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).getAnzahlAnschlussklemmen(i)
        Next
        getAnschlussklemmenProMPPTVerteilung = temparr
    End Function

    ''' <summary>
    ''' Turns per-tracker layouts into per-terminal layouts without connector accessories, so every
    ''' string needs its own terminal. A layout is kept only if no tracker has more strings than
    ''' terminals. Returns Nothing when no layout qualifies.
    ''' </summary>
    Private Shared Function SetzeKlemmenOhneZubehoer(p_TechnischMoeglicheVerschaltung As List(Of Verschaltung)) As List(Of Verschaltung)
        Dim klemmenProMPPT() As Integer
        Dim i As Integer = 0
        Dim t As Integer = 0
        Dim j As Integer = 0
        Dim temp_Verschaltung As Verschaltung = Nothing

        Dim retList As List(Of Verschaltung) = Nothing

        For Each quellVerschaltung As Verschaltung In p_TechnischMoeglicheVerschaltung
            klemmenProMPPT = getAnschlussklemmenProMPPTVerteilung(quellVerschaltung.Wechselrichter)
            Dim check As Boolean = True

            ' Entry i of the source layout is read as tracker i, which matches how
            ' VerschalteMultiMPPStandart stores one entry per tracker.
            For i = 0 To klemmenProMPPT.GetLength(0) - 1
                If quellVerschaltung.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlStrings > klemmenProMPPT(i) Then
                    check = False
                    Exit For
                End If
            Next
            If check Then
                temp_Verschaltung = New Verschaltung
                temp_Verschaltung.Wechselrichter = quellVerschaltung.Wechselrichter
                temp_Verschaltung.PVModul = quellVerschaltung.PVModul
                If temp_Verschaltung.ArrAnschlussklemmen Is Nothing Then
                    temp_Verschaltung.ArrAnschlussklemmen = New Anschlussklemmenliste
                End If
                ' j numbers terminal slots across all trackers, so the slots of tracker 1 follow
                ' those of tracker 0. Example: terminals {2,1} and source strings {1,1} of 10
                ' modules. Slot 0 gets 10 modules and one string, slot 1 stays empty (0,0) on
                ' tracker 0, and slot 2 gets 10 modules and one string on tracker 1.
                j = 0
                For t = 0 To klemmenProMPPT.GetLength(0) - 1
                    Dim modulzähler As Integer = quellVerschaltung.ArrAnschlussklemmen.getAnschlussklemme(t).AnzahlStrings
                    For i = 0 To klemmenProMPPT(t) - 1
                        If modulzähler > 0 Then
                            temp_Verschaltung.ArrAnschlussklemmen.setAnschlussklemme(quellVerschaltung.Wechselrichter.getAnzahlAnschlussklemmen - 1, j, quellVerschaltung.ArrAnschlussklemmen.getAnschlussklemme(t).AnzahlModuleProString, 1, t)
                            modulzähler -= 1
                        Else
                            temp_Verschaltung.ArrAnschlussklemmen.setAnschlussklemme(quellVerschaltung.Wechselrichter.getAnzahlAnschlussklemmen - 1, j, 0, 0, t)
                        End If
                        j += 1
                    Next
                Next
                If retList Is Nothing Then retList = New List(Of Verschaltung)
                retList.Add(temp_Verschaltung)
            End If
        Next
        SetzeKlemmenOhneZubehoer = retList
    End Function

    ''' <summary>
    ''' Works like SetzeKlemmenOhneZubehoer, but two strings may share one terminal through a Y
    ''' connector, so a tracker needs only Ceiling(strings / 2) terminals; 3 strings fit on 2
    ''' terminals. Only layouts that use at least one Y pair and for which both connector parts are
    ''' found are returned. Returns Nothing when none qualify.
    ''' </summary>
    Private Shared Function SetzeYSteckerEinstufigMultiMPPT(p_TechnischMoeglicheVerschaltung As List(Of Verschaltung)) As List(Of Verschaltung)
        Dim klemmenProMPPT() As Integer
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim t As Integer = 0
        Dim y As Integer = 0
        Dim temp_Verschaltung As Verschaltung = Nothing
        Dim anschlussTyp As Anschluss
        Dim RetList As List(Of Verschaltung) = Nothing
        For Each quellVerschaltung As Verschaltung In p_TechnischMoeglicheVerschaltung
            klemmenProMPPT = getAnschlussklemmenProMPPTVerteilung(quellVerschaltung.Wechselrichter)
            Dim check As Boolean = True

            For i = 0 To klemmenProMPPT.GetLength(0) - 1
                ' The / operator divides as floating point, so an odd string count rounds up here
                ' instead of being truncated.
                If Math.Ceiling(quellVerschaltung.ArrAnschlussklemmen.getAnschlussklemme(i).AnzahlStrings / 2) > klemmenProMPPT(i) Then
                    check = False
                    Exit For
                End If
            Next
            If check Then
                temp_Verschaltung = New Verschaltung
                temp_Verschaltung.Wechselrichter = quellVerschaltung.Wechselrichter
                temp_Verschaltung.PVModul = quellVerschaltung.PVModul
                If temp_Verschaltung.ArrAnschlussklemmen Is Nothing Then
                    temp_Verschaltung.ArrAnschlussklemmen = New Anschlussklemmenliste
                End If
                j = 0
                y = 0
                For t = 0 To klemmenProMPPT.GetLength(0) - 1
                    Dim modulzähler As Integer = quellVerschaltung.ArrAnschlussklemmen.getAnschlussklemme(t).AnzahlStrings
                    For i = 0 To klemmenProMPPT(t) - 1
                        If modulzähler > 0 Then
                            ' Pairs are placed first. Each pair counts one Y connector in y, and a
                            ' single remaining string takes a terminal alone. With 3 strings on 2
                            ' terminals, slot 0 gets 2 strings (y = 1) and slot 1 gets 1.
                            If modulzähler > 1 Then
                                temp_Verschaltung.ArrAnschlussklemmen.setAnschlussklemme(quellVerschaltung.Wechselrichter.getAnzahlAnschlussklemmen - 1, j, quellVerschaltung.ArrAnschlussklemmen.getAnschlussklemme(t).AnzahlModuleProString, 2, t)
                                modulzähler -= 2
                                y += 1
                            Else
                                temp_Verschaltung.ArrAnschlussklemmen.setAnschlussklemme(quellVerschaltung.Wechselrichter.getAnzahlAnschlussklemmen - 1, j, quellVerschaltung.ArrAnschlussklemmen.getAnschlussklemme(t).AnzahlModuleProString, 1, t)
                                modulzähler -= 1
                            End If
                        Else
                            temp_Verschaltung.ArrAnschlussklemmen.setAnschlussklemme(quellVerschaltung.Wechselrichter.getAnzahlAnschlussklemmen - 1, j, 0, 0, t)
                        End If
                        j += 1
                    Next
                Next
                anschlussTyp = temp_Verschaltung.PVModul.TypDCAnschluss

                ' y is the number of Y pairs over all trackers. It is passed to the stage together
                ' with the branch plug and branch socket looked up for the module's DC connector
                ' type.
                If (y > 0) Then
                    temp_Verschaltung.m_YSteckerStufe = New Stufe.YStecker(ModPVscout.getVerbindungAusDB(anschlussTyp, Stecker.ABZWEIGSTECKER), ModPVscout.getVerbindungAusDB(anschlussTyp, Stecker.ABZWEIGBUCHSE), y)
                Else
                    temp_Verschaltung.m_YSteckerStufe = Nothing
                End If
                If Not temp_Verschaltung.m_YSteckerStufe Is Nothing Then
                    ' If the lookup gives no plug or no socket, Continue For moves on to the next
                    ' source layout, so this one is dropped.
                    If temp_Verschaltung.m_YSteckerStufe.YSteckerBuchse Is Nothing OrElse temp_Verschaltung.m_YSteckerStufe.YSteckerStecker Is Nothing Then
                        temp_Verschaltung.m_YSteckerStufe = Nothing
                        Continue For
                    End If
                End If
                ' Layouts in which every string has its own terminal are not added here.
                If (y > 0) Then
                    If RetList Is Nothing Then RetList = New List(Of Verschaltung)
                    RetList.Add(temp_Verschaltung)
                End If
            End If
        Next
        SetzeYSteckerEinstufigMultiMPPT = RetList
    End Function

    ''' <summary>
    ''' Enumerates multi-tracker layouts. String lengths run from the maximum down to the minimum,
    ''' and string totals do the same. For each pair of values, every per-tracker length combination
    ''' from GetModulVerteilungsMatrix is tried. A candidate is kept if no tracker exceeds its
    ''' string limit, its module total lies in the allowed range and its PV power lies inside the
    ''' ratio band. The list exists as soon as any candidate has been built, so it can be empty. It
    ''' is Nothing only when the loops never run.
    ''' </summary>
    Private Shared Function VerschalteMultiMPPStandart(p_Wechselrichter As Object, p_PVModul As Object, p_minAnzModuleProString As Integer, p_maxAnzModuleProString As Integer, p_minAnzStrings As Integer, p_maxAnzStrings As Integer, p_maxAnzStringsProMPPTracker As Object, p_minAnzModuleAmWechselrichter As Integer, p_maxAnzModuleAmWechselrichter As Integer, p_minLeistungsverhaeltnis_prozent As Decimal, p_maxLeistungsverhaeltnis_prozent As Decimal, p_LeistungsfaktorCosPhi_absolut As Decimal) As List(Of Verschaltung)
        Dim AnzahlModule As Integer
        Dim StringAufTracker As Integer
        Dim RestStrings As Integer
        Dim ist_moeglich As Boolean
        Dim BesetzeNMittelAnschlussklemmen As Integer = 0
        Dim ModuleZugeteilt As Integer
        Dim modulAnzahlVerteilung As List(Of String)
        Dim ausAltemModulverteilungarr() As String
        Dim retListeVerschaltung As List(Of Verschaltung) = Nothing
        Dim temp_verschaltung As Verschaltung
        Dim pac_ohne_abregelung As Decimal
        Dim i As Integer

        For AnzahlModule = p_maxAnzModuleProString To p_minAnzModuleProString Step -1
            ' A count of zero strings is also tried when p_minAnzStrings is zero. All terminals are
            ' then empty, and the layout survives only if zero modules and zero power are allowed.
            For RestStrings = p_maxAnzStrings To p_minAnzStrings Step -1


                ' The string share per tracker is rounded up. For example, 7 strings on 3 trackers
                ' give a share of 3, so the trackers receive 3, 3 and 1.
                StringAufTracker = CInt(Math.Ceiling(RestStrings / DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker.Count))

                ' The current AnzahlModule is the upper bound for each tracker's string length, so
                ' combinations with shorter strings on some trackers are tried as well.
                modulAnzahlVerteilung = GetModulVerteilungsMatrix(AnzahlModule, p_minAnzModuleProString, DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker.Count)

                For Each modAnzStrText As String In modulAnzahlVerteilung
                    ' ModuleZugeteilt holds the strings that are not yet placed on a tracker.
                    ModuleZugeteilt = RestStrings
                    temp_verschaltung = New Verschaltung
                    temp_verschaltung.Wechselrichter = DirectCast(p_Wechselrichter, Global.PVscout.Artikel.Wechselrichter)
                    temp_verschaltung.PVModul = DirectCast(p_PVModul, Galnelio.Artikel.PVModul)
                    If temp_verschaltung.ArrAnschlussklemmen Is Nothing Then
                        temp_verschaltung.ArrAnschlussklemmen = New Anschlussklemmenliste
                    End If
                    ausAltemModulverteilungarr = modAnzStrText.Split(";"c)
                    ist_moeglich = True
                    ' The allowed AC power is PacMax_VA for inverters flagged
                    ' istStrangWechselrichter and PacNenn_VA for all others.
                    pac_ohne_abregelung = DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).PacNenn_VA
                    If DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).istStrangWechselrichter Then
                        pac_ohne_abregelung = DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).PacMax_VA
                    Else
                        pac_ohne_abregelung = DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).PacNenn_VA
                    End If

                    For i = 0 To DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).ListMPPTracker.Count - 1

                        ' p_maxAnzStringsProMPPTracker is cast to an Integer array indexed by
                        ' tracker. If a tracker's limit is below the rounded-up share, the
                        ' candidate is marked impossible and filling stops, leaving later trackers
                        ' unset. Such a candidate is then never added.
                        If StringAufTracker > (DirectCast(p_maxAnzStringsProMPPTracker, Integer())(i)) Then
                            ist_moeglich = False
                            Exit For
                        End If

                        'Die Anzahl der Strings je Klemme ist variabel und ergibt sich 
                        'durch Aufteilung der Gesamtanzahl aller Strings auf alle MPP Tracker


                        BesetzeNMittelAnschlussklemmen = 0

                        ' Each tracker gets the share or the remaining strings, whichever is
                        ' smaller, so the remainder never drops below zero.
                        If ModuleZugeteilt >= StringAufTracker Then
                            BesetzeNMittelAnschlussklemmen = StringAufTracker
                        Else
                            BesetzeNMittelAnschlussklemmen = ModuleZugeteilt
                        End If


                        If ModuleZugeteilt >= BesetzeNMittelAnschlussklemmen Then
                            ' A tracker that gets no strings is written as an empty entry with
                            ' zero modules and zero strings.
                            If BesetzeNMittelAnschlussklemmen = 0 Then
                                temp_verschaltung.ArrAnschlussklemmen.setAnschlussklemme(DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).getAnzahlAnschlussklemmen - 1, i, 0, 0, i)
                                ModuleZugeteilt -= BesetzeNMittelAnschlussklemmen
                            Else
                                ' Otherwise the entry takes this tracker's string length from the
                                ' combination string at position i, together with its string
                                ' count.
                                temp_verschaltung.ArrAnschlussklemmen.setAnschlussklemme(DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).getAnzahlAnschlussklemmen - 1, i, CInt(ausAltemModulverteilungarr(i)), BesetzeNMittelAnschlussklemmen, i)
                                ModuleZugeteilt -= BesetzeNMittelAnschlussklemmen
                            End If
                        Else
                            If ModuleZugeteilt = 0 Then
                                temp_verschaltung.ArrAnschlussklemmen.setAnschlussklemme(DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).getAnzahlAnschlussklemmen - 1, i, 0, ModuleZugeteilt, i)
                                ModuleZugeteilt = 0
                            Else
                                temp_verschaltung.ArrAnschlussklemmen.setAnschlussklemme(DirectCast(p_Wechselrichter, Galnelio.Artikel.Wechselrichter).getAnzahlAnschlussklemmen - 1, i, CInt(ausAltemModulverteilungarr(i)), ModuleZugeteilt, i)
                                ModuleZugeteilt = 0
                            End If
                        End If
                    Next
                    If retListeVerschaltung Is Nothing Then retListeVerschaltung = New List(Of Verschaltung)
                    ' The module total over all entries has to lie within the inclusive bounds for
                    ' the whole inverter.
                    If temp_verschaltung.ArrAnschlussklemmen.getAnzahlModule >= p_minAnzModuleAmWechselrichter AndAlso temp_verschaltung.ArrAnschlussklemmen.getAnzahlModule <= p_maxAnzModuleAmWechselrichter Then
                        ' The power band is each percentage bound times the allowed AC power times
                        ' the power factor. With 5000 VA, cos phi 1 and 80 to 120 percent,
                        ' calcGesamtPVLeistung_W must lie between 4000 and 6000 W.
                        If ist_moeglich AndAlso (temp_verschaltung.calcGesamtPVLeistung_W <= ((p_maxLeistungsverhaeltnis_prozent / 100) * pac_ohne_abregelung * p_LeistungsfaktorCosPhi_absolut) AndAlso temp_verschaltung.calcGesamtPVLeistung_W >= ((p_minLeistungsverhaeltnis_prozent / 100) * pac_ohne_abregelung * p_LeistungsfaktorCosPhi_absolut)) Then
                            retListeVerschaltung.Add(temp_verschaltung)
                        End If
                    End If
                Next
            Next
        Next
        VerschalteMultiMPPStandart = retListeVerschaltung
    End Function

End Class
End Namespace
