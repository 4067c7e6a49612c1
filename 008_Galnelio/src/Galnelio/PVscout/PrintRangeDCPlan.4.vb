' Draws one DC wiring plan into a rectangle: the PV strings of each terminal, their Y connectors,
' one distributor per terminal and the inverter they all lead to. The rectangle is cut into equal
' horizontal bands, one per distributor, and band i holds the strings of the i-th terminal that
' has strings. Points flow in stages: the string helpers return connection points, the distributor
' drawing turns these into its own output points, and all distributor points are routed to the
' inverter. A running string offset keeps the printed string labels numbered across bands.
Option Strict On

Imports Galnelio.Auslegung
Imports Galnelio.Auslegung.Anschlussklemme
Imports Galnelio.Berechnung.Berechnungsergebnis
Imports Galnelio.Interface
Imports Galnelio.Interface.Elektrik
Imports Galnelio.PVscout
Imports Galnelio.Typ

Namespace Galnelio.PVscout
Partial Public Class PrintRangeDCPlan
    Inherits PrintRange

#Region "Plan drucken"
    ''' <summary>
    ''' Gives up early when no terminal carries strings. Otherwise it draws all bands from top to
    ''' bottom and then the inverter. The helpers receive RechteckeStraenge and
    ''' RechteckeStraengeUntereSeite and fill them with one label rectangle per drawn string, for
    ''' the upper and the lower label.
    ''' </summary>
    Private Sub druckeVerschaltungPVGUndYSTUndMVUndWR(ByVal p_DruckeInRechteck As RectangleF, ByVal p_Verschaltung As Verschaltung)

        'abstand zwischen Mv
        Dim abstBetweenMV As Single

        Dim RechteckeStraenge As List(Of RectangleF)
        Dim anzModulverteiler As Integer
        Dim MaxAnzahlMV As Integer
        ' Counts terminals with at least one string, so a plan never shows fewer distributors than
        ' there are string groups.
        Dim zaehlerYSS As Integer
        Dim StraengeProSeite As Integer
        Dim StraengeProSeiteUnterteSeite As Integer
        Dim RechteckeStraengeUntereSeite As List(Of RectangleF)
        Dim PunkteYStraenge As List(Of PointF)
        Dim hoeheLeitungen As Single
        Dim hoeheGesamt As Single
        Dim YLeight As Single
        Dim RechteckeMVstraenge As List(Of RectangleF)
        Dim PunkteModulverteiler As List(Of PointF)
        ' One entry per band, read by band index i in the main loop below.
        Dim AnzStraengeProKlemme As List(Of Integer)
        ' How many strings fit as pairs into one band before the overflow layout is used.
        Dim MaxAnzProYST As Integer
        Dim AbstandModule As Single
        Dim ydefault As Single
        Dim linksEinsetzen As Boolean
        Dim rectYSTSSLeit As RectangleF
        Dim rectLeitungenGrp As RectangleF
        Dim rectStraenge As RectangleF
        Dim rectEinStrang As RectangleF
        Dim rectStraengeYSS As RectangleF
        ' Number of the last string labelled so far; it carries over from band to band.
        Dim strangOffset As Integer
        Dim ypositionMV As Single
        Dim restStraenge As Integer
        Dim obereSeite As Boolean
        Dim KlammerZeichnen As Boolean
        Dim rectYSTMV As RectangleF
        Dim rectWRMitDCF As RectangleF
        Dim yStart As Single
        Dim yStartGrp As Single
        Dim yStecker2 As Single
        Dim einzelStrangGezeichnet As Boolean
        Dim KlammerLeft As RectangleF
        Dim GesamtAnzStraenge As Integer
        Dim punkteYStecker As List(Of PointF)
        Dim AnzStaengeInGruppe As Integer
        Dim rectMV As RectangleF

        ' Starts from the configured distributor count and is raised below if more terminals carry
        ' strings.
        MaxAnzahlMV = p_Verschaltung.Modulverteiler.Count

        'Anzahl Y-Stränge
        zaehlerYSS = 0
        For Each klemme As Global.Datentypen.Anschlussklemme In p_Verschaltung.Anschlussklemmen.ToArray
            If klemme.AnzahlStraenge > 0 Then
                zaehlerYSS += 1
            End If
        Next

        ' IIf returns Object and evaluates both branches, so CInt is needed under Option Strict
        ' On; the result is the larger of the two counts.
        MaxAnzahlMV = CInt(IIf(zaehlerYSS > MaxAnzahlMV, zaehlerYSS, MaxAnzahlMV))
        YLeight = 0
        hoeheLeitungen = 0
        hoeheGesamt = p_DruckeInRechteck.Height
        ' The gap between distributors is the distributor height split by the first-stage maximum.
        abstBetweenMV = m_HightMV / m_MaxAnzahlModulverteilerErsteStufe
        ypositionMV = 0
        anzModulverteiler = MaxAnzahlMV
        yStecker2 = p_DruckeInRechteck.Y
        yStart = p_DruckeInRechteck.Y
        yStartGrp = p_DruckeInRechteck.Y

        ' If every distributor fits, the column is centred on the reference midpoint: with an even
        ' count the first box sits one height plus half a gap above it, with an odd count it is
        ' centred on it. Otherwise only two distributors are laid out.
        If m_MaxAnzahlModulverteilerErsteStufe >= MaxAnzahlMV Then
            If MaxAnzahlMV Mod 2 = 0 Then
                ypositionMV = m_XposMitteBezugsRechteck - m_HightMV - abstBetweenMV / 2
            Else
                ypositionMV = m_XposMitteBezugsRechteck - m_HightMV / 2
            End If
        Else
            ypositionMV = m_XposMitteBezugsRechteck - m_HightMV * 3 / 2 - abstBetweenMV
            anzModulverteiler = 2
        End If

        ' Band height per distributor, e.g. a 600-high rectangle with 3 distributors gives bands
        ' of 200.
        AbstandModule = p_DruckeInRechteck.Height / anzModulverteiler
        ' CInt rounds to the nearest integer, so with bands of 200 and a string height of 40 this
        ' gives 5 pairs, that is 10 strings; a height of 190 gives 4.75, rounded to 5, also 10.
        MaxAnzProYST = CInt(AbstandModule / m_HightStraengeMitYSS1) * 2

        AnzStraengeProKlemme = New List(Of Integer)
        ' When only two distributors are drawn, only the first and the last terminal that
        ' carry strings are kept, which gives at most two entries.
        If m_MaxAnzahlModulverteilerErsteStufe < MaxAnzahlMV Then
            ' Takes the first terminal from the start whose Anzahl times AnzahlStraenge is
            ' non-zero. The loop below takes the first such terminal from the end, so a single
            ' qualifying terminal is added twice.
            For rp As Integer = 0 To p_Verschaltung.Anschlussklemmen.ToArray.GetLength(0) - 1
                If p_Verschaltung.Anschlussklemmen(rp) Is Nothing Then Continue For
                If p_Verschaltung.Anschlussklemmen(rp).Anzahl * p_Verschaltung.Anschlussklemmen(rp).AnzahlStraenge = 0 Then Continue For
                AnzStraengeProKlemme.Add(p_Verschaltung.Anschlussklemmen(rp).AnzahlStraenge)
                Exit For
            Next
            For so As Integer = p_Verschaltung.Anschlussklemmen.ToArray.GetLength(0) - 1 To 0 Step -1
                If p_Verschaltung.Anschlussklemmen(so) Is Nothing Then Continue For
                If p_Verschaltung.Anschlussklemmen(so).Anzahl * p_Verschaltung.Anschlussklemmen(so).AnzahlStraenge = 0 Then Continue For
                AnzStraengeProKlemme.Add(p_Verschaltung.Anschlussklemmen(so).AnzahlStraenge)
                Exit For
            Next
        Else
            ' Keeps each terminal that is present and has a non-zero Anzahl and string count, in
            ' order.
            For Each klemme As Global.Datentypen.Anschlussklemme In p_Verschaltung.Anschlussklemmen.ToArray
                If klemme Is Nothing Then Continue For
                If klemme.Anzahl * klemme.AnzahlStraenge = 0 Then Continue For
                AnzStraengeProKlemme.Add(klemme.AnzahlStraenge)
            Next
        End If

        ' Nothing to draw when no terminal qualifies.
        If AnzStraengeProKlemme.Count = 0 Then Return

        RechteckeMVstraenge = New List(Of RectangleF)
        obereSeite = True
        ' The offset grows by the loop counter and alternates in sign, so positions zigzag outward
        ' from the start y0 with step s: y0, y0+s, y0−s, y0+2s and so on.
        For zaehlerModulvert As Integer = 0 To anzModulverteiler - 1
            If m_MaxAnzahlModulverteilerErsteStufe >= MaxAnzahlMV Then
                If obereSeite Then
                    ypositionMV -= zaehlerModulvert * (m_HightMV + abstBetweenMV)
                Else
                    ypositionMV += zaehlerModulvert * (m_HightMV + abstBetweenMV)
                End If
            ElseIf Not obereSeite Then
                ' In two-distributor mode the second box is placed two steps below the first.
                ypositionMV += 2 * (m_HightMV + abstBetweenMV)
                YposBerechnung(m_HightStraengeMitYSS1 * 2, m_xPosMV1 + m_WidthMV / 2, m_XposMitteBezugsRechteck)
            End If
            RechteckeMVstraenge.Add(New RectangleF(m_xPosMV1, ypositionMV, m_WidthMV, m_HightMV))
            obereSeite = Not obereSeite
        Next

        ' Brings the zigzag order into top-to-bottom order; two entries are already ordered.
        If RechteckeMVstraenge.Count > 2 Then
            RechteckeMVstraenge.Sort(AddressOf CompareRechteckeNachYPosition)
        End If

        ' Vertical centre of the first band; band i is centred at ydefault + i * AbstandModule.
        ydefault = AbstandModule / 2 + p_DruckeInRechteck.Y
        hoeheLeitungen = AbstandModule
        YLeight = AbstandModule
        ' Wiring column for one band; it is moved down one band per iteration at the end of the
        ' main loop.
        rectYSTSSLeit = New RectangleF(m_xPosleitungszusammenFuehrung1, yStart, m_WidthletungszusammenFuehrung, hoeheLeitungen)
        ' Full-height column in which all distributor outputs are merged towards the inverter.
        rectLeitungenGrp = New RectangleF(m_xPosleitungszusammenFuehrung3, yStartGrp, m_WidthletungszusammenFuehrung, hoeheGesamt)
        rectStraengeYSS = New RectangleF(m_xPosYSTStufe1, yStart, m_WidthletungszusammenFuehrung, hoeheLeitungen)

        If AnzStraengeProKlemme Is Nothing AndAlso AnzStraengeProKlemme.Count = 0 Then Return

        rectYSTMV = New RectangleF(m_xPosWR, m_yPosWR, m_WidthWR, m_HightWR)
        rectWRMitDCF = New RectangleF(m_xPosWR, m_yPosWR, m_WidthWR, m_HightWRMitDCF)
        PunkteYStraenge = New List(Of PointF)

        ' The flag turns false as soon as any module type has a KLEMME or UNBEKANNT connection; it
        ' is passed to every string and Y-connector helper.
        linksEinsetzen = True
        For Each pvModul As IPVModul In m_DictUnterschiedlichePVModule.Keys
            If pvModul.Anschluss = Anschluss.KLEMME OrElse pvModul.Anschluss = Anschluss.UNBEKANNT Then
                linksEinsetzen = False
                Exit For
            End If
        Next

        ' Whether ZeichneWechselrichter draws its bracket depends only on the inverter's
        ' connection type.
        KlammerZeichnen = True
        If p_Verschaltung.Wechselrichter.Anschluss = Anschluss.KLEMME OrElse p_Verschaltung.Wechselrichter.Anschluss = Anschluss.UNBEKANNT Then
            KlammerZeichnen = False
        End If

        PunkteModulverteiler = New List(Of PointF)
        rectEinStrang = New RectangleF
        RechteckeStraenge = New List(Of RectangleF)
        RechteckeStraengeUntereSeite = New List(Of RectangleF)
        strangOffset = 0
        restStraenge = 0
        StraengeProSeite = 0
        StraengeProSeiteUnterteSeite = 0

        ' AnzStraengeProKlemme is indexed by distributor, so only rectangles in
        ' RechteckeMVstraenge that have an entry there are drawn.
        For i As Integer = 0 To Math.Min(RechteckeMVstraenge.Count, AnzStraengeProKlemme.Count) - 1
            RechteckeStraenge.Sort(AddressOf CompareRechteckeNachYPosition)
            RechteckeStraengeUntereSeite.Sort(AddressOf CompareRechteckeNachYPosition)

            ' With more than one string the first pair's rectangle ends at the band centre; a
            ' single string is centred on it.
            If AnzStraengeProKlemme(i) > 1 Then
                rectStraenge = New RectangleF(m_XPosStaenge, ydefault - m_HightStraengeMitYSS1 + i * AbstandModule, m_WidthStaenge, m_HightStraengeMitYSS1)
            Else
                rectStraenge = New RectangleF(m_XPosStaenge, ydefault - m_HightStraengeMitYSS1 / 2 + i * AbstandModule, m_WidthStaenge, m_HightStraengeMitYSS1)
            End If

            PunkteYStraenge = New List(Of PointF)
            obereSeite = True
            einzelStrangGezeichnet = False

            ' Normal layout: all strings of the terminal fit in the band, drawn as pairs that
            ' zigzag around the centre.
            If AnzStraengeProKlemme(i) <= MaxAnzProYST Then
                StraengeProSeite = 0
                restStraenge = 0
                RechteckeStraenge = New List(Of RectangleF)
                RechteckeStraengeUntereSeite = New List(Of RectangleF)
                ' Runs ceil(n/2) times; e.g. n = 5 gives three slots, the last holding one string.
                For xy As Integer = 0 To CInt(Math.Ceiling(AnzStraengeProKlemme(i) / 2) - 1)
                    If obereSeite Then
                        rectStraenge.Y -= xy * m_HightStraengeMitYSS1
                    Else
                        rectStraenge.Y += xy * m_HightStraengeMitYSS1
                    End If

                    ' Odd count and last slot: the remaining string goes in the lower half of the
                    ' slot, with a Y connector that spans xy string heights.
                    If AnzStraengeProKlemme(i) Mod 2 = 1 AndAlso xy = Math.Ceiling(AnzStraengeProKlemme(i) / 2) - 1 Then
                        rectEinStrang = New RectangleF(rectStraenge.X, rectStraenge.Y + rectStraenge.Height / 2, rectStraenge.Width, rectStraenge.Height / 2)
                        If obereSeite Then
                            yStecker2 = rectStraenge.Y + m_HightStraengeMitYSS1
                        Else
                            yStecker2 = rectStraenge.Y - xy * m_HightStraengeMitYSS1
                        End If
                        YLeight = xy * m_HightStraengeMitYSS1
                        rectStraengeYSS.Y = yStecker2
                        rectStraengeYSS.Height = YLeight
                        punkteYStecker = New List(Of PointF)
                        ' The Y connector is built from the points gathered so far. The single
                        ' string's points are then placed before the connector's points in the new
                        ' list.
                        For Each punkt As PointF In zeicheneYStecker(PunkteYStraenge, rectStraengeYSS, 1, linksEinsetzen, KlammerLeft)
                            punkteYStecker.Add(punkt)
                        Next
                        PunkteYStraenge = New List(Of PointF)
                        For Each punkt As PointF In zeichenEinenStrangmitAnschluss(rectEinStrang, linksEinsetzen, RechteckeStraenge, RechteckeStraengeUntereSeite)
                            PunkteYStraenge.Add(punkt)
                        Next
                        For Each punkt As PointF In punkteYStecker
                            PunkteYStraenge.Add(punkt)
                        Next
                        einzelStrangGezeichnet = True
                    Else
                        For Each punkt As PointF In zeichenZweiStraengmitAnschluss(rectStraenge, linksEinsetzen, KlammerLeft, RechteckeStraenge, RechteckeStraengeUntereSeite)
                            PunkteYStraenge.Add(punkt)
                        Next
                    End If
                    obereSeite = Not obereSeite
                Next

                ' Without a single string, one Y connector spans the whole band and its points
                ' replace the collected string points.
                If Not einzelStrangGezeichnet Then
                    yStecker2 = rectYSTSSLeit.Y
                    YLeight = rectYSTSSLeit.Height
                    punkteYStecker = New List(Of PointF)
                    rectStraengeYSS.Y = yStecker2
                    rectStraengeYSS.Height = YLeight
                    For Each punkt As PointF In zeicheneYStecker(PunkteYStraenge, rectStraengeYSS, 1, linksEinsetzen, KlammerLeft)
                        punkteYStecker.Add(punkt)
                    Next
                    PunkteYStraenge = New List(Of PointF)
                    For Each punkt As PointF In punkteYStecker
                        PunkteYStraenge.Add(punkt)
                    Next
                End If

                RechteckeStraenge.Sort(AddressOf CompareRechteckeNachYPosition)
                RechteckeStraengeUntereSeite.Sort(AddressOf CompareRechteckeNachYPosition)
                ' Labels are the string number followed directly by 1 on the upper rectangle, or
                ' by the total string count on the lower one. With offset 4, j = 0 and 12 strings
                ' in total, this gives "51" and "512". Each upper rectangle needs a lower partner
                ' at the same index.
                GesamtAnzStraenge = p_Verschaltung.Anschlussklemmen.AnzahlStraengeGesamt
                For j As Integer = 0 To RechteckeStraenge.Count - 1
                    ZeicheneStringInRechteck(CStr(j + 1 + strangOffset) & "" & CStr(1), RechteckeStraenge(j), 1, 1, Nothing)
                    ZeicheneStringInRechteck(CStr(j + 1 + strangOffset) & "" & CStr(GesamtAnzStraenge), RechteckeStraengeUntereSeite(j), 1, 1, Nothing)
                Next

                ' In two-distributor mode the strings of all terminals between the first and the
                ' last are added. With terminals of 3, 4 and 5 strings, the second band starts at
                ' 3 + 4 + 1 = 8.
                If m_MaxAnzahlModulverteilerErsteStufe < MaxAnzahlMV Then
                    For index As Integer = 1 To p_Verschaltung.Anschlussklemmen.ToArray.GetLength(0) - 2
                        strangOffset += p_Verschaltung.Anschlussklemmen(index).AnzahlStraenge
                    Next
                End If
            Else
                StraengeProSeite = 0
                StraengeProSeiteUnterteSeite = 0
                RechteckeStraenge = New List(Of RectangleF)
                RechteckeStraengeUntereSeite = New List(Of RectangleF)

                ' Overflow layout: only some strings are drawn, and the remaining count is skipped
                ' in the numbering.
                If MaxAnzahlMV = m_MaxAnzahlModulverteilerErsteStufe Then
                    rectStraenge.Y += m_HightStraengeMitYSS1 / 2
                End If

                ' The slot count comes from the band capacity, not from the terminal's own string
                ' count.
                For xy As Integer = 0 To CInt(Math.Ceiling(MaxAnzProYST / 2) - 1)
                    If obereSeite Then
                        rectStraenge.Y -= xy * m_HightStraengeMitYSS1
                    Else
                        rectStraenge.Y += xy * m_HightStraengeMitYSS1
                    End If

                    ' The first slot, or the first two when the counts differ, is left free for
                    ' the gap marker drawn by YposBerechnung in the xy = 0 branch. All later slots
                    ' are counted per side.
                    If (xy > 1 AndAlso MaxAnzahlMV <> m_MaxAnzahlModulverteilerErsteStufe) OrElse (xy > 0 AndAlso MaxAnzahlMV = m_MaxAnzahlModulverteilerErsteStufe) Then
                        ' The parity comes from the terminal's string count, but the last slot
                        ' comes from the band capacity.
                        If AnzStraengeProKlemme(i) Mod 2 = 1 AndAlso xy = Math.Ceiling(MaxAnzProYST / 2) - 1 Then
                            If obereSeite Then
                                StraengeProSeite += 1
                                yStecker2 = rectStraenge.Y + m_HightStraengeMitYSS1
                            Else
                                StraengeProSeiteUnterteSeite += 1
                                yStecker2 = rectStraenge.Y - xy * m_HightStraengeMitYSS1
                            End If
                            rectEinStrang = New RectangleF(rectStraenge.X, rectStraenge.Y, rectStraenge.Width, rectStraenge.Height / 2)
                            YLeight = xy * m_HightStraengeMitYSS1
                            rectStraengeYSS.Y = yStecker2
                            rectStraengeYSS.Height = YLeight
                            punkteYStecker = New List(Of PointF)
                            For Each punkt As PointF In zeicheneYStecker(PunkteYStraenge, rectStraengeYSS, 1, linksEinsetzen, KlammerLeft)
                                punkteYStecker.Add(punkt)
                            Next
                            PunkteYStraenge = New List(Of PointF)
                            For Each punkt As PointF In zeichenEinenStrangmitAnschluss(rectEinStrang, linksEinsetzen, RechteckeStraenge, RechteckeStraengeUntereSeite)
                                PunkteYStraenge.Add(punkt)
                            Next
                            For Each punkt As PointF In punkteYStecker
                                PunkteYStraenge.Add(punkt)
                            Next
                            einzelStrangGezeichnet = True
                        Else
                            If obereSeite Then
                                StraengeProSeite += 2
                            Else
                                StraengeProSeiteUnterteSeite += 2
                            End If
                            For Each punkt As PointF In zeichenZweiStraengmitAnschluss(rectStraenge, linksEinsetzen, KlammerLeft, RechteckeStraenge, RechteckeStraengeUntereSeite)
                                PunkteYStraenge.Add(punkt)
                            Next
                        End If
                    ElseIf xy = 0 Then
                        ' The gap marker is two string heights tall when the counts differ and one
                        ' when they are equal, centred in band i.
                        If MaxAnzahlMV <> m_MaxAnzahlModulverteilerErsteStufe Then
                            YposBerechnung(m_HightStraengeMitYSS1 * 2, m_XPosStaenge + m_WidthStaenge / 2, ydefault + i * AbstandModule)
                        Else
                            YposBerechnung(m_HightStraengeMitYSS1, m_XPosStaenge + m_WidthStaenge / 2, ydefault + i * AbstandModule)
                        End If
                    End If
                    obereSeite = Not obereSeite
                Next

                ' Strings actually drawn; restStraenge is how many are not shown.
                AnzStaengeInGruppe = StraengeProSeite + StraengeProSeiteUnterteSeite
                restStraenge = AnzStraengeProKlemme(i) - AnzStaengeInGruppe

                RechteckeStraenge.Sort(AddressOf CompareRechteckeNachYPosition)
                RechteckeStraengeUntereSeite.Sort(AddressOf CompareRechteckeNachYPosition)
                GesamtAnzStraenge = p_Verschaltung.Anschlussklemmen.AnzahlStraengeGesamt
                For j As Integer = 0 To RechteckeStraenge.Count - 1
                    ' The topmost StraengeProSeite labels count on from the offset, and the rest
                    ' jump over the hidden strings. With 20 strings, 4 upper, 4 lower and offset
                    ' 0, labels run 1–4, then 17–20.
                    If j + 1 <= StraengeProSeite Then
                        ZeicheneStringInRechteck(CStr(j + 1 + strangOffset) & "" & CStr(1), RechteckeStraenge(j), 1, 1, Nothing)
                        ZeicheneStringInRechteck(CStr(j + 1 + strangOffset) & "" & CStr(GesamtAnzStraenge), RechteckeStraengeUntereSeite(j), 1, 1, Nothing)
                    Else
                        ZeicheneStringInRechteck(CStr(j + 1 + restStraenge + strangOffset) & "" & CStr(1), RechteckeStraenge(j), 1, 1, Nothing)
                        ZeicheneStringInRechteck(CStr(j + 1 + restStraenge + strangOffset) & "" & CStr(GesamtAnzStraenge), RechteckeStraengeUntereSeite(j), 1, 1, Nothing)
                    End If
                Next

                If m_MaxAnzahlModulverteilerErsteStufe < MaxAnzahlMV Then
                    For index As Integer = 1 To p_Verschaltung.Anschlussklemmen.ToArray.GetLength(0) - 2
                        strangOffset += p_Verschaltung.Anschlussklemmen(index).AnzahlStraenge
                    Next
                End If

                ' Same whole-band Y connector as in the normal layout when no single string was
                ' drawn.
                If Not einzelStrangGezeichnet Then
                    yStecker2 = rectYSTSSLeit.Y
                    YLeight = rectYSTSSLeit.Height
                    punkteYStecker = New List(Of PointF)
                    rectStraengeYSS.Y = yStecker2
                    rectStraengeYSS.Height = YLeight
                    For Each punkt As PointF In zeicheneYStecker(PunkteYStraenge, rectStraengeYSS, 1, linksEinsetzen, KlammerLeft)
                        punkteYStecker.Add(punkt)
                    Next
                    PunkteYStraenge = New List(Of PointF)
                    For Each punkt As PointF In punkteYStecker
                        PunkteYStraenge.Add(punkt)
                    Next
                End If
            End If

            ' Advances the numbering by this terminal's full string count, whether or not each
            ' string was drawn.
            strangOffset += AnzStraengeProKlemme(i)

            ' A distributor is drawn only when its band produced connection points.
            If PunkteYStraenge.Count > 0 Then
                rectMV = New RectangleF
                rectMV = RechteckeMVstraenge(i)
                ' Replaces the Y from the placement loop, so each distributor is centred in its
                ' own band.
                rectMV.Y = ydefault + i * AbstandModule - RechteckeMVstraenge(i).Height / 2
                RechteckeMVstraenge(i) = rectMV
                ' Both the merge and the distributor drawing use twice the distributor type's
                ' input count. The distributor's output points are collected for the inverter.
                For Each punkt As PointF In ZeichneModulverteiler(FuereLeitungenZusammen(PunkteYStraenge, rectYSTSSLeit, rectMV, p_Verschaltung.Modulverteiler.Typ.AnzahlEingaenge * 2, StraengeProSeite, restStraenge), rectMV, True, p_Verschaltung.Modulverteiler.Typ.AnzahlEingaenge * 2)
                    PunkteModulverteiler.Add(punkt)
                Next
            End If

            ' Shifts the per-band wiring column to the next band.
            rectYSTSSLeit.Y += AbstandModule
        Next

        ' baue Anschlussbox für WR
        If PunkteModulverteiler.Count > 0 Then
            ' With a DC isolator the lines are routed to the taller rectWRMitDCF, while the
            ' inverter box itself is still drawn from rectYSTMV.
            If p_Verschaltung.Wechselrichter.MitDCFreischalter Then
                ZeichneWechselrichter(FuereLeitungenZusammenNew(PunkteModulverteiler, rectLeitungenGrp, rectWRMitDCF, p_Verschaltung, p_Verschaltung.Wechselrichter.AnzahlEingaenge * 2), rectYSTMV, p_Verschaltung.Wechselrichter.AnzahlEingaenge * 2, KlammerZeichnen, True)
            Else
                ZeichneWechselrichter(FuereLeitungenZusammenNew(PunkteModulverteiler, rectLeitungenGrp, rectYSTMV, p_Verschaltung, p_Verschaltung.Wechselrichter.AnzahlEingaenge * 2), rectYSTMV, p_Verschaltung.Wechselrichter.AnzahlEingaenge * 2, KlammerZeichnen, True)
            End If
        End If
    End Sub

#End Region
End Class
End Namespace
