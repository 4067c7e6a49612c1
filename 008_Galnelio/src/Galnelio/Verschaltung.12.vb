' Counts the strings and PV modules wired to the terminals (Klemmen) of the second-stage module
' distributor, either for the whole distributor or for one MPP tracker of the inverter. From those
' counts it derives a spread across trackers, the largest single terminal, a total of accessory
' inputs and a text summary. Per-tracker counts use an inclusive terminal index range taken from
' setStartUndEndeIndexDerKlemmen, but only when the inverter has more than one tracker; otherwise
' they fall back to the whole-distributor totals. Several methods catch every exception and return
' 0 instead of failing. All methods read the shared fields Wechselrichter, m_ModulverteilerStufe1
' and m_ModulverteilerStufe2.
Imports System.Xml.Serialization


Namespace Galnelio


    Partial Public Class Verschaltung
        Implements IXmlSerializable
        Implements Galnelio.[Interface].Strangverschaltung.IVerschaltung

        ''' <summary>
        ''' Returns the highest minus the lowest per-tracker string count, skipping null trackers.
        ''' For example, counts 3, 5 and 4 give 5 - 3 = 2. With one tracker or none, each
        ''' per-tracker call returns the same distributor total, so the result is 0.
        ''' </summary>
        Public Function berechneDeltaZwischenLaengstenUndKuerzestemString() As Integer
            If Me.Wechselrichter Is Nothing Then Return 0
            ' These sentinels survive only if every tracker entry is null, and the check below
            ' then returns 0.
            Dim laengsterString As Integer = Integer.MinValue
            Dim kuerzesterString As Integer = Integer.MaxValue
            Dim laenge As Integer
            If Me.Wechselrichter.ListMPPTracker Is Nothing OrElse Me.Wechselrichter.ListMPPTracker.Count <= 0 Then Return 0
            For i As Integer = 0 To Me.Wechselrichter.ListMPPTracker.Count - 1
                If Me.Wechselrichter.ListMPPTracker(i) Is Nothing Then
                    Continue For
                End If
                laenge = Me.berechneAnzahlStraenge(i)
                If laenge > laengsterString Then
                    laengsterString = laenge
                End If
                If (laenge < kuerzesterString) Then
                    kuerzesterString = laenge
                End If
            Next
            If (Not (laengsterString = Integer.MinValue) And Not (kuerzesterString = Integer.MaxValue)) Then
                Return (laengsterString - kuerzesterString)
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Sums Anzahl_Straenge over all non-null terminals of the second stage and returns 0 when
        ''' that stage is absent.
        ''' </summary>
        Public Function berechneAnzahlStraenge() As Integer
            If Me.m_ModulverteilerStufe2 Is Nothing Then Return 0
            Dim anzahl As Integer = 0
            Dim klemme As Global.Datentypen.Anschlussklemme
            For Each klemme In Me.m_ModulverteilerStufe2.Klemmen
                If klemme Is Nothing Then
                    Continue For
                End If
                anzahl += klemme.Anzahl_Straenge
            Next
            Return anzahl
        End Function

        ''' <summary>
        ''' Any exception, such as a range reaching past the end of Klemmen or a missing second
        ''' stage, yields 0. A negative index or a missing inverter or tracker list also yields 0.
        ''' </summary>
        Public Function berechneAnzahlStraenge(ByVal p_MPPTrackerIndex As Integer) As Integer
            Try
                If p_MPPTrackerIndex >= 0 AndAlso Me.Wechselrichter IsNot Nothing AndAlso Me.Wechselrichter.ListMPPTracker IsNot Nothing Then
                    If Me.Wechselrichter.ListMPPTracker.Count >= 0 AndAlso p_MPPTrackerIndex <= Me.Wechselrichter.ListMPPTracker.Count Then
                        ' Terminals are split between trackers only when there is more than one
                        ' tracker. With a single tracker, every string on the distributor belongs
                        ' to it.
                        If Me.Wechselrichter.AnzahlMppTracker > 1 Then
                            Dim startIndex As Integer = 0
                            Dim endeIndex As Integer = 0
                            ' The zero-initialised indices are handed to this call, and the loop
                            ' below sums the inclusive range startIndex..endeIndex.
                            Call Me.setStartUndEndeIndexDerKlemmen(p_MPPTrackerIndex, startIndex, endeIndex)
                            Dim anzahl As Integer = 0
                            Dim klemme As Global.Datentypen.Anschlussklemme
                            For i As Integer = startIndex To endeIndex
                                klemme = Me.m_ModulverteilerStufe2.Klemmen(i)
                                If klemme Is Nothing Then
                                    Continue For
                                End If
                                anzahl += klemme.Anzahl_Straenge
                            Next

                            Return anzahl
                        Else
                            Return Me.berechneAnzahlStraenge()
                        End If
                    End If
                End If
            Catch ex As Exception
                Return 0
            End Try
            Return 0
        End Function

        ''' <summary>
        ''' Each terminal contributes its modules per string times its number of strings. For
        ''' example, 2 strings of 10 plus 1 string of 12 gives 20 + 12 = 32. A missing second stage
        ''' throws inside the Try, so the result is 0.
        ''' </summary>
        Public Function berechneAnzahlPVModule() As Integer
            Try
                Dim anzahl As Integer = 0
                Dim anzahlStaenke As Integer
                Dim klemme As Global.Datentypen.Anschlussklemme
                For Each klemme In Me.m_ModulverteilerStufe2.Klemmen
                    If klemme IsNot Nothing Then
                        anzahlStaenke = klemme.Anzahl_Module_im_Strang * klemme.Anzahl_Straenge
                        anzahl += anzahlStaenke
                    End If
                Next

                Return anzahl
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Mirrors the per-tracker string count, but each terminal in range contributes
        ''' getAnzahlModule(). The fallback for one tracker is berechneAnzahlPVModule.
        ''' </summary>
        Public Function berechneAnzahlModule(ByVal p_MPPTrackerIndex As Integer) As Integer
            Try
                If p_MPPTrackerIndex >= 0 AndAlso Me.Wechselrichter IsNot Nothing AndAlso Me.Wechselrichter.ListMPPTracker IsNot Nothing Then
                    If Me.Wechselrichter.ListMPPTracker.Count >= 0 AndAlso p_MPPTrackerIndex <= Me.Wechselrichter.ListMPPTracker.Count Then
                        If Me.Wechselrichter.AnzahlMppTracker > 1 Then
                            Dim startIndex As Integer = 0
                            Dim endeIndex As Integer = 0
                            Call Me.setStartUndEndeIndexDerKlemmen(p_MPPTrackerIndex, startIndex, endeIndex)

                            Dim anzahl As Integer = 0
                            Dim klemme As Global.Datentypen.Anschlussklemme
                            For i As Integer = startIndex To endeIndex
                                klemme = Me.m_ModulverteilerStufe2.Klemmen(i)
                                If klemme Is Nothing Then
                                    Continue For
                                End If
                                anzahl += klemme.getAnzahlModule()
                            Next

                            Return anzahl
                        Else
                            Return Me.berechneAnzahlPVModule()
                        End If
                    End If
                End If
            Catch ex As Exception
                Return 0
            End Try
            Return 0
        End Function

        ''' <summary>
        ''' Returns the largest Anzahl_Straenge of any single terminal, not a sum. For example,
        ''' terminals with 2, 4 and 3 strings give 4.
        ''' </summary>
        Public Function berechneGesamtAnzahlStraengeproMV() As Integer
            Try
                Dim gesamtAnzahlStraenge As Integer = 0
                Dim klemme As Global.Datentypen.Anschlussklemme
                For Each klemme In Me.m_ModulverteilerStufe2.Klemmen
                    If klemme Is Nothing Then
                        Continue For
                    End If
                    ' Terminals not exceeding the current maximum leave it unchanged.
                    If gesamtAnzahlStraenge >= klemme.Anzahl_Straenge Then
                        Continue For
                    End If
                    gesamtAnzahlStraenge = klemme.Anzahl_Straenge
                Next

                Return gesamtAnzahlStraenge
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Adds terminal count times article input count for each stage that exists. For example,
        ''' stage 1 with 4 terminals and 2 inputs plus stage 2 with 6 terminals and 1 input gives 8
        ''' + 6 = 14. A stage without an article contributes 0.
        ''' </summary>
        Public Function berechneAnzahlEingaengeZubehoer() As Integer
            Dim anzahl As Integer = 0
            Dim anzahlEingangszubehoerprotSeite As Integer = 0
            Dim anzahlEingangszubehoerfuerModulverteiler As Integer = 0
            If Me.m_ModulverteilerStufe1 IsNot Nothing Then
                If Me.m_ModulverteilerStufe1.Modulverteilerartikel IsNot Nothing Then
                    anzahlEingangszubehoerprotSeite = (Me.m_ModulverteilerStufe1.AnzahlKlemmen * Me.m_ModulverteilerStufe1.Modulverteilerartikel.anzahlEingaenge)
                End If
                anzahl = (anzahl + anzahlEingangszubehoerprotSeite)
            End If
            If Me.m_ModulverteilerStufe2 IsNot Nothing Then
                If Me.m_ModulverteilerStufe2.Modulverteilerartikel IsNot Nothing Then
                    anzahlEingangszubehoerfuerModulverteiler = (Me.m_ModulverteilerStufe2.AnzahlKlemmen * Me.m_ModulverteilerStufe2.Modulverteilerartikel.anzahlEingaenge)
                End If
                anzahl = (anzahl + anzahlEingangszubehoerfuerModulverteiler)
            End If

            Return anzahl
        End Function

        ''' <summary>
        ''' Builds a summary from the terminal count, one "strings x modules" entry per non-null
        ''' terminal, the power ratio at factor 1, the performance ratio from the irradiation and
        ''' mean-temperature arrays, and the inverter short name. There is no Try, so a missing
        ''' second stage or inverter throws.
        ''' </summary>
        Public Shadows Function ToString(ByVal p_arrEinstrahlung() As Integer, ByVal p_arrMittTemperatur() As Decimal) As String
            Dim komp As String = String.Empty
            Dim klemme As Global.Datentypen.Anschlussklemme
            komp = komp & "" & Me.m_ModulverteilerStufe2.Anzahl_Klemmen.ToString("") & ""
            For Each klemme In Me.m_ModulverteilerStufe2.Klemmen
                If klemme IsNot Nothing Then
                    komp = komp & klemme.Anzahl_Straenge.ToString() & "x " & klemme.Anzahl_Module_im_Strang.ToString() & ""
                Else
                    komp = komp & ""
                End If
            Next
            ' Both ratios use the "##.#" format, which omits leading zeros and shows at most one
            ' decimal place.
            komp = komp & "" & calcLeistungsverhaeltnis_PpvStc_durch_PdcMax_prozent(1D).ToString("##.#") & "" & calcPerformanceRatio_prozent(p_arrEinstrahlung, p_arrMittTemperatur).ToString("##.#") & " % " & Me.Wechselrichter.Artikelkurzname

            Return komp
        End Function

    End Class

End Namespace
