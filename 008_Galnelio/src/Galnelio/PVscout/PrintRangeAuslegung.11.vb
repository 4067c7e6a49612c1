' Prints the cabling part of a layout report. It walks a connection's cable runs, merges equal
' runs, counts strands against a per-page capacity, and lays out the details and schematic marks
' for each run. The main routine makes two passes over the same serial run lists. The first pass
' totals all strands. The second pass fills the shared printing list until the page capacity is
' reached. Between calls, the carry-over flag and the strand counter hold the state: when a page
' break returns early with carry-over set, the next call walks again over the strands already
' printed and resumes after them. The drawing helpers position their output from the class cursor
' fields and leave those fields as they found them.
Imports Galnelio.Druck
Imports PVScout.Artikel
Imports Galnelio.Auslegung

Namespace Galnelio.PVscout

    Partial Public Class PrintRangeAuslegung
        Inherits PrintRange


#Region "Members"

        ' Kabelstrecken Wird Benötigt Um Die Doppelten Kabelstrecken Raus Zu Filtern 

#End Region

#Region "Methods"

        ''' <summary>
        ''' Druckt die Verkabelung der angegebenen Verschaltung p_verschaltung
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub druckeVerkabelungInformationPerPerepherieIndex(ByVal p_verschaltung As Verschaltung)

            ' The shared printing list acts as the duplicate filter for whichever pass is running,
            ' so it has to start empty. The same list also holds the runs handed to the page
            ' drawing.
            m_verkabelungKabelstreckenListePrinting.Clear()

            ' Strands met during this call's second pass. Comparing this with the global strand
            ' counter separates strands printed on an earlier page from new ones.
            Dim anzahlStraengeSeite As Integer = 0
            Dim listeNochLeeren As Boolean = True
            ' Position counter within the current serial list. It is reset for each list and
            ' passed as the position when a page break ends the call.
            Dim zähler As Integer = 1
            ' Total strands over all serial lists, filled by the first pass. A page break compares
            ' it with the strand counter to tell whether the break falls on the very last strand.
            Dim anzahlStraengeGesamt As Integer = 0

            ' Headline numbering restarts at 1 on every call and advances once per serial list.
            m_verkabelungKabelStreckenZaehler = 1

            ' Without a pending carry-over, the strand counter restarts at zero, so the second
            ' pass skips nothing. With one, the counter still holds the strands printed so far,
            ' and that many are skipped.
            If Not m_verkabelungUebertrag Then

                m_verkabelungStrangZahler = 0
            End If

            If p_verschaltung IsNot Nothing Then

                With p_verschaltung

                    If .Verkabelung IsNot Nothing AndAlso .Verkabelung.KabelStreckeListeArr IsNot Nothing Then

                        With CType(.Verkabelung.KabelStreckeListeArr.KonvertiereZuSLA(), Galnelio.Auslegung.Verkabelung.StreckeListeArray)

                            If .getkabelstreckenlistenarr() IsNot Nothing Then

                                ' Iteriere über alle Serielen StreckenListen Pro Versorgungseinheit
                                For Each serielleStrecken As Galnelio.Auslegung.Verkabelung.StreckeList In _
                                    CType(.getkabelstreckenlistenarr(), Galnelio.Auslegung.Verkabelung.StreckeList())

                                    ' Iteriere über alle Kabelstrecken pro Verkabelung
                                    For Each strecke As KabelStrecke In serielleStrecken.Strecken

                                        ' An equal run counts only once within one serial list.
                                        ' The list is cleared after each serial list, so a run
                                        ' that appears in two serial lists counts in both.
                                        If Not Me.verkabelungKabelstreckenListContainsKabelStrecke(strecke) Then

                                            m_verkabelungKabelstreckenListePrinting.Add(strecke)

                                            ' Doubled run types count as two strands. For example,
                                            ' one doubled run plus two single runs gives a total
                                            ' of 4.
                                            If Me.checkDoppelteVerkabelung(strecke) Then

                                                anzahlStraengeGesamt += 2
                                            Else
                                                anzahlStraengeGesamt += 1
                                            End If
                                        End If
                                    Next strecke

                                    m_verkabelungKabelstreckenListePrinting.Clear()
                                Next serielleStrecken

                                m_verkabelungKabelstreckenListePrinting.Clear()

                                For Each serielleStrecken As Galnelio.Auslegung.Verkabelung.StreckeList In _
                                    CType(.getkabelstreckenlistenarr(), Galnelio.Auslegung.Verkabelung.StreckeList())

                                    zähler = 1

                                    For Each strecke As KabelStrecke In serielleStrecken.Strecken

                                        ' Skip phase: while the strands counted here stay below
                                        ' the carried-over counter, the run was already printed.
                                        ' With a counter of 10, runs are consumed until 10 is
                                        ' reached. A doubled run taken at 9 lifts the count to 11
                                        ' and still counts as printed.
                                        If anzahlStraengeSeite < m_verkabelungStrangZahler Then

                                            If Not Me.verkabelungKabelstreckenListContainsKabelStrecke(strecke) Then

                                                m_verkabelungKabelstreckenListePrinting.Add(strecke)
                                                ' Counts the distinct runs passed in this serial
                                                ' list. It only grows in the skip phase.
                                                zähler += 1

                                                If Me.checkDoppelteVerkabelung(strecke) Then

                                                    anzahlStraengeSeite += 2
                                                Else
                                                    anzahlStraengeSeite += 1
                                                End If
                                            End If
                                        Else

                                            ' At the first new strand, the skip-phase entries are
                                            ' dropped once, so the list holds only this page's
                                            ' runs. The flag stops later strands from clearing the
                                            ' list again.
                                            If listeNochLeeren Then

                                                m_verkabelungKabelstreckenListePrinting.Clear()
                                                listeNochLeeren = False
                                            End If
                                            ' Remembers the counter so the break test can see how
                                            ' many strands this run added.
                                            Dim strangZahlerVorher As Integer = m_verkabelungStrangZahler

                                            ' A run equal to one already on this page is not
                                            ' listed again. Its listed entry's Anzahl grows
                                            ' instead, and neither strand counter moves, so the
                                            ' step is 0.
                                            If Me.verkabelungKabelstreckenListContainsKabelStrecke(strecke) Then

                                                For Each voherigeKabelstrecke As KabelStrecke In _
                                                    m_verkabelungKabelstreckenListePrinting

                                                    If voherigeKabelstrecke.Equals(strecke) Then

                                                        If Me.checkDoppelteVerkabelung(voherigeKabelstrecke) Then

                                                            voherigeKabelstrecke.Anzahl += 2
                                                        Else
                                                            voherigeKabelstrecke.Anzahl += 1
                                                        End If
                                                    End If
                                                Next voherigeKabelstrecke
                                            Else

                                                If Me.checkDoppelteVerkabelung(strecke) Then

                                                    ' A new run starts with Anzahl equal to its strand
                                                    ' count, and both counters advance by that amount.
                                                    ' For example, with a counter of 8, a doubled run
                                                    ' gets Anzahl 2 and the counter becomes 10.
                                                    strecke.Anzahl = 2
                                                    m_verkabelungStrangZahler += 2
                                                    anzahlStraengeSeite += 2
                                                Else
                                                    strecke.Anzahl = 1
                                                    m_verkabelungStrangZahler += 1
                                                    anzahlStraengeSeite += 1
                                                End If

                                                m_verkabelungKabelstreckenListePrinting.Add(strecke)
                                            End If

                                            ' A page is full when the string counter reaches a
                                            ' multiple of the page capacity, or when a doubled run
                                            ' steps over it. For example, with capacity 10 the
                                            ' break comes at 10, or at 11 after 9 + 2. A capacity
                                            ' of 0 makes Mod throw DivideByZeroException.
                                            If m_verkabelungStrangZahler Mod _
                                                m_verkabelungAnzahlVonKabelstreckenAufEinerSeite <> 0 AndAlso _
                                                (m_verkabelungStrangZahler - strangZahlerVorher < 2 OrElse m_verkabelungStrangZahler Mod _
                                                m_verkabelungAnzahlVonKabelstreckenAufEinerSeite <> 1) Then

                                                ' The page still has room, so no carry-over is
                                                ' pending.
                                                m_verkabelungUebertrag = False
                                            Else
                                                ' The page is full. Carry-over is set so the next
                                                ' call skips the strands printed so far, except when
                                                ' the counter equals the total. Example: with a
                                                ' total of 10 and a capacity of 10, the break at 10
                                                ' is the last strand, so nothing carries over.
                                                m_verkabelungUebertrag = True

                                                If anzahlStraengeGesamt = m_verkabelungStrangZahler Then

                                                    m_verkabelungUebertrag = False
                                                End If

                                                ' Hands the page's list over for drawing and leaves
                                                ' at once. The next call resumes from the strand
                                                ' counter.
                                                verkabelungzeichneKabelStreckenUndSetzeSieZurück( _
                                                    m_verkabelungKabelStreckenZaehler, zähler)
                                                Return
                                            End If
                                        End If
                                    Next strecke

                                    ' A serial list ended without a page break. Its runs are drawn
                                    ' with position 1, then the list is cleared and the headline
                                    ' number advances, so each serial list gets its own number.
                                    verkabelungzeichneKabelStreckenUndSetzeSieZurück( _
                                        m_verkabelungKabelStreckenZaehler, 1)
                                    m_verkabelungKabelstreckenListePrinting.Clear()
                                    m_verkabelungKabelStreckenZaehler += 1
                                Next serielleStrecken
                            End If
                        End With
                    End If
                End With
            End If

            ' Final draw and carry-over reset after all lists, so the next connection starts
            ' counting at zero. This also runs when the connection or its cabling is Nothing.
            verkabelungzeichneKabelStreckenUndSetzeSieZurück(m_verkabelungKabelStreckenZaehler, 1)
            m_verkabelungUebertrag = False

        End Sub

        ''' <summary>
        ''' Prüft, ob die Verkabelungsstrecken Liste eine bestimmte Kabel Strecke enthält
        ''' </summary>
        ''' <param name="p_kabelstrecke"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function verkabelungKabelstreckenListContainsKabelStrecke( _
            ByVal p_kabelstrecke As KabelStrecke) As Boolean

            ' A linear scan that uses KabelStrecke.Equals, so that type's equality decides what
            ' counts as a duplicate. The cost grows with the length of the list.
            For Each kabelstrecke As KabelStrecke In _
                m_verkabelungKabelstreckenListePrinting

                If kabelstrecke.Equals(p_kabelstrecke) Then

                    Return True
                End If
            Next kabelstrecke

            Return False
        End Function


        ''' <summary>
        ''' Verkablung Zeichnet die Kabel Strecke Und geht in die N&#228;chste Zeile
        ''' </summary>
        ''' <param name="p_headelineNumber">Index p_kabelstrecke.item(p_headelineNumber)</param>
        ''' <param name="p_pos"></param>
        ''' <remarks></remarks>
        Private Sub verkabelungzeichneKabelStreckenUndSetzeSieZurück( _
            ByVal p_headelineNumber As Integer, ByVal p_pos As Integer)


        End Sub

        ''' <summary>
        ''' drucke kontrol lk&#228;stchen
        ''' </summary>
        ''' <param name="p_rect"></param>
        ''' <remarks></remarks>
        Private Sub verkabelungzeichneKaro(ByVal p_rect As Drawing.Rectangle)

            ' Fills the given rectangle white, giving the empty check box.
            PrintEngine.doPrintRectangle(New SolidBrush(Color.White), p_rect)
        End Sub


        ''' <summary>
        ''' druckt Verkabelungs Infos 
        ''' </summary>
        ''' <param name="p_StreckenNummer">Streckennummer für Überschrift</param>
        ''' <remarks></remarks>
        Private Function drucke_Verkabelung_Information( _
            ByVal p_printingArea As RectangleF, ByVal p_kabelstrecke As KabelStrecke, _
            ByVal p_StreckenNummer As Integer, ByVal p_pos As Integer) As RectangleF

            Dim rowHeight, indend, areaWidth, headlineHeight As Single

            areaWidth = p_printingArea.Width
            rowHeight = 10.0!
            ' Indent of the value column: half of the area width minus the row height. For
            ' example, a width of 200 gives (200 - 10) / 2 = 95.
            indend = (areaWidth - rowHeight) / 2.0!

            ' The headline carries the run number. The height it returns is used to shrink the
            ' area.
            headlineHeight = PrintEngine.doPrintHeadlineSub(True, p_printingArea, _
                PrintEngine.GetText("") & CStr(p_StreckenNummer))

            ' Moves the top of the area down by the headline height, so the rows start below the
            ' headline.
            p_printingArea = Me.PrintEngine.verkleinereBereich(p_printingArea, 0.0!, headlineHeight)

            ' Each key-value call returns the area left below its row, so the rows stack in this
            ' order: position, strand count, run text, length, cross-section.
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.GetText(""), _
                                           CStr(p_pos), _
                                           indend, _
                                           String.Empty, _
                                           rowHeight)

            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.GetText(""), _
                                           CStr(p_kabelstrecke.Anzahl), _
                                           indend, _
                                           String.Empty, _
                                           rowHeight)

            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.GetText(""), _
                                           p_kabelstrecke.ToString(), _
                                           indend, _
                                           String.Empty, _
                                           rowHeight)

            ' The length is rounded to a whole number with Math.Round on a Decimal, which rounds
            ' halves to even: 12.5 becomes 12 and 13.5 becomes 14.
            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.GetText(""), _
                                           Helper.Formatierer.FormatiereWertMitEinheit( _
                                               Math.Round(CDec(p_kabelstrecke.EinfacheLaenge_m)), _
                                               "", _
                                               PrintEngine.GetText("")), _
                                           indend, _
                                           "", _
                                           0.0!)

            p_printingArea = doPrintKeyValueUnit(p_printingArea, PrintEngine.GetText(""), _
                                           Helper.Formatierer.FormatiereWertMitEinheit( _
                                               CDec(p_kabelstrecke.Nennquerschnitt_mm2), _
                                               "", _
                                               PrintEngine.GetText("")), _
                                           indend, _
                                           "", _
                                           0.0!)

            ' Returns the area left below the last row, so the caller can continue printing
            ' beneath it.
            Return p_printingArea

        End Function


#End Region

#Region "Privates"

        ''' <summary>
        ''' True for VERBINDUNGSLEITUNG and METERWARE, which the strand counting treats as two
        ''' strands. Every other type counts as one.
        ''' </summary>
        Private Function checkDoppelteVerkabelung(ByVal p_kabelStrecke As KabelStrecke) _
            As Boolean

            If p_kabelStrecke.StreckenTyp = _
                Galnelio.Typ.Strecke.VERBINDUNGSLEITUNG _
                OrElse _
                p_kabelStrecke.StreckenTyp = _
                    Galnelio.Typ.Strecke.METERWARE Then

                Return True
            End If

            Return False
        End Function

        ''' <summary>
        ''' Draws two slashes at two vertical offsets. Each offset is added to m_CursorY and taken
        ''' off again right after drawing, so both offsets are measured from the original cursor and
        ''' the cursor is unchanged on return.
        ''' </summary>
        Private Sub zeichneKabelStrichZwischenPherepherie( _
            ByVal p_width As Single, ByVal p_y1Offset As Integer, _
            ByVal p_y2Offset As Integer)

            m_CursorY += p_y1Offset
            zeichneKabelStrichZwischenPherepherie(p_width)
            m_CursorY -= p_y1Offset

            m_CursorY += p_y2Offset
            zeichneKabelStrichZwischenPherepherie(p_width)
            m_CursorY -= p_y2Offset

        End Sub

        ''' <summary>
        ''' Draws two segments from the point at X + width, halfway down the schematic height: one
        ''' up-right and one down-left, each half the stroke height in both directions. Together
        ''' they form one diagonal slash. With a stroke height of 8, it runs from (-4, +4) to (+4,
        ''' -4) around that point.
        ''' </summary>
        Private Sub zeichneKabelStrichZwischenPherepherie(ByVal p_width As Single)

            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, _
                CSng(m_CursorX + p_width), _
                CSng(m_CursorY + (m_AuslegungSchaltbildHeight / 2)), _
                CSng(m_CursorX + p_width + (m_verkabelungStrichHoehe / 2)), _
                CSng( _
                    m_CursorY + (m_AuslegungSchaltbildHeight / 2) - _
                    (m_verkabelungStrichHoehe / 2)))

            PrintEngine.doPrintLine(m_penBlackAuslegungNormal, _
                CSng(m_CursorX + p_width), _
                CSng(m_CursorY + (m_AuslegungSchaltbildHeight / 2)), _
                CSng(m_CursorX + p_width - (m_verkabelungStrichHoehe / 2)), _
                CSng( _
                    m_CursorY + (m_AuslegungSchaltbildHeight / 2) + _
                    (m_verkabelungStrichHoehe / 2)))

        End Sub

        Private Sub zeichneVerkablungsAnzahlStraenge( _
            ByVal p_width As Single, ByVal p_anzahlStraenge As Integer)

            Dim str, strText As String
            Dim text As SizeF
            Dim textHeight As Single
            Dim textWidth As Single

            ' Only positive counts are printed. Zero or a negative count draws nothing.
            Select Case p_anzahlStraenge

                Case Is > 0

                    strText = CStr(p_anzahlStraenge)

                    text = PrintEngine.MeasureString(strText, Me.m_fontArial10Regular)
                    textHeight = text.Height

                    str = CStr(p_anzahlStraenge)

                    text = PrintEngine.MeasureString(str, m_fontArial10Regular)

                    textWidth = text.Width

                    ' The text is centered on the x of the slash's upper end, with its bottom edge
                    ' at the slash's top, so the number sits just above the upper end.
                    Dim textrectangle As RectangleF = New RectangleF( _
                            CSng( _
                                m_CursorX + p_width + (m_verkabelungStrichHoehe / 2)) - (textWidth / 2), _
                            CSng( _
                                m_CursorY + (m_AuslegungSchaltbildHeight / 2) - _
                                (m_verkabelungStrichHoehe / 2) - textHeight), textWidth, _
                            textHeight)

                    PrintEngine.doPrintText(CStr(p_anzahlStraenge), Me.m_fontArial10Regular, _
                                                 textrectangle, _
                                                 Galnelio.Druck.PrintEngine.Alignment.Center)

                Case Else

            End Select

        End Sub

        Private Sub zeichneVerkabelungStreckeBezeichnung( _
            ByVal p_width As Single, ByVal p_StreckenBezeichnung As String)

            Dim str As String
            Dim text As SizeF

            Dim textHeight As Single
            Dim textWidth As Single

            str = p_StreckenBezeichnung

            text = PrintEngine.MeasureString(str, Me.m_fontArial10Regular)
            textHeight = text.Height

            str = p_StreckenBezeichnung

            text = PrintEngine.MeasureString(p_StreckenBezeichnung, Me.m_fontArial10Regular)

            textWidth = text.Width

            ' The label is centered horizontally on X + width, with its bottom 0.1 above the
            ' bottom of the schematic height.
            Dim textrectangle As RectangleF = New RectangleF( _
                    CSng(m_CursorX + p_width - (textWidth / 2)), _
                    CSng( _
                        m_CursorY + m_AuslegungSchaltbildHeight - textHeight - 0.1), textWidth, _
                    textHeight)

            PrintEngine.doPrintText(p_StreckenBezeichnung, Me.m_fontArial10Regular, _
                                         textrectangle, _
                                         Galnelio.Druck.PrintEngine.Alignment.Center)

        End Sub

#End Region

    End Class
End Namespace
