' Draws the solar-module part of a wiring diagram: first-stage module distributor boxes, their
' pole lines to the inverter, and a string shown as two rows of module symbols. Every drawing step
' moves the shared cursor m_CursorX/m_CursorY, so each block sets the cursor before it draws and
' the order of the calls matters. druckeMV1 places a distributor box and its two poles, then hands
' the cursor to druckeMV2 or to druckeStringsOhneMV2. druckYModulString takes modules from the
' shared counter AnzModuleNochZuZeichnen, so later strings start where earlier ones stopped.
Namespace Galnelio.Druck
Partial Public Class Kombination


#Region "Membervariablen"

    '----------------------------
    '--- Membervariablen definieren
    '----------------------------
    Private m_fontGross As Font

#End Region


#Region "Hilfsmethoden"

    ''' <summary>
    ''' Draws one string as two rows of modules starting at startPos, with strNo for the first row
    ''' and strNo + 1 for the second, and returns the position that druckeModul gave for the last
    ''' module drawn in the first row. If the shared counter is already zero, nothing is drawn and
    ''' an empty PointF is returned.
    ''' </summary>
    Private Function druckYModulString(ByVal NrMV2 As Integer, ByVal strNo As Integer, ByVal startPos As PointF, _
                                       ByVal letztesObjektPos As PointF, ByVal letztesObjektHoehe As Single, _
                                       ByVal p_AnzahlModulverteiler1Stufe As Integer, ByVal p_AnzahlModulverteiler2Stufe As Integer, _
                                       ByVal p_MaxAnzahlModuleProString As Integer, ByVal p_GesamtAnzahlModule As Integer, _
                                       ByVal trafolos As Boolean) As PointF

        Dim leitungsLaenge As Single
        Dim ersterModulPos, zweiterModulPos As PointF
        Dim posX, startX, posY, startY As Single
        Dim modulNr As Integer
        Dim breiteLuecke1, hoeheLuecke1, breiteLuecke2, hoeheLuecke2 As Single

        ' Every DrawLine and bewegeCursor below moves on from this cursor position.
        m_CursorX = startPos.X
        m_CursorY = startPos.Y

        ' The counter is shared, so both rows together use at most 2 * p_MaxAnzahlModuleProString
        ' of the remaining modules.
        If AnzModuleNochZuZeichnen > 0 Then

            posX = m_CursorX - 2
            posY = m_CursorY - 3
            DrawString("R1", posX, posY, m_fontSuperKlein)

            '--- ohne Modulverteiler: Anschluss mit Pfeil zeichnen
            If p_AnzahlModulverteiler1Stufe = 0 And p_AnzahlModulverteiler2Stufe = 0 Then
                ' With no distributor, the inverter connection is drawn directly as a plug symbol:
                ' a short lead, a tick, and a slanted 30° step.
                DrawLine(180, 3.0F, True)
                bewegeCursor(90, 2.0F)
                bewegeCursor(270, 2.0F)
                zeichneLinieVon(m_CursorX - 15, m_CursorY, 0, 8.0F, True)
                bewegeCursor(30, 7.0F)
            End If

            ' Short strings have no gap symbol, so the lead is made 13 units longer to keep the
            ' row at a similar width.
            If p_MaxAnzahlModuleProString < 5 Then
                DrawLine(180, 13.0F, True)
            End If

            DrawLine(180, 4.0F, True)

            ' The branch point is kept so that the second row can start from the same place after
            ' the first row's return line.
            startX = m_CursorX
            startY = m_CursorY

            ' Offset, lead, offset, lead; the second row draws the same steps with 270 to mirror
            ' the row on the other side.
            DrawLine(90, 2.0F, True)
            DrawLine(180, 3.0F, True)
            DrawLine(90, 2.0F, True)
            DrawLine(180, 2.0F, True)

            '--- erste Modulreihe des Strings
            For modulNr = 1 To p_MaxAnzahlModuleProString

                ' Once the counter is used up, the row ends early, so the last string of a plant
                ' can be shorter than the maximum.
                If AnzModuleNochZuZeichnen = 0 Then
                    Exit For
                End If

                ' Long rows show only modules 1, 2 and the last two, with a gap mark at position
                ' 3. For example, with a maximum of 8, modules 1, 2, 7 and 8 are drawn, and 4 to 6
                ' skip this test and the next.
                If modulNr = 3 And p_MaxAnzahlModuleProString > 4 Then
                    '--- Unterbrechung für ausgelassene Module
                    DrawLine(180, 3.0F, True)
                    hoeheLuecke1 = 6
                    breiteLuecke1 = 2
                    posY = m_CursorY - hoeheLuecke1 / 2
                    m_g.FillRectangle(m_whiteBrush, m_CursorX, posY, breiteLuecke1, hoeheLuecke1)
                    zeichneLinieVon(m_CursorX, posY, 270, hoeheLuecke1, False)
                    zeichneLinieVon(m_CursorX + breiteLuecke1, posY, 270, hoeheLuecke1, False)
                    DrawLine(180, 2.0F, True)
                ElseIf Not (modulNr > 3 And modulNr + 1 < p_MaxAnzahlModuleProString) Then
                    ersterModulPos = druckeModul(strNo, modulNr, trafolos)
                End If

                '--- Erdungsverbindung bei trafolosen Wechselrichtern
                If modulNr = 1 And trafolos Then
                    ' Module 1 always reaches druckeModul, so ersterModulPos is set before the
                    ' dotted earth line runs from x = 1.5 units to it.
                    posX = CSng(1.5 * m_einheitX)
                    leitungDrucken(posX, ersterModulPos.Y, 0, ersterModulPos.X - posX, False, m_blackPenDottedErdung)
                End If

                ' Gap and skipped positions are counted too, because they stand for real modules.
                AnzModuleNochZuZeichnen = AnzModuleNochZuZeichnen - 1
            Next

            ' The row ends by turning 17 units across and running back toward letztesObjektPos.X
            ' as the return conductor.
            DrawLine(180, 3.0F, True)
            DrawLine(270, 17.0F, True)
            DrawLine(0, 7.0F, True)
            DrawLine(90, 2.0F, True)

            If p_AnzahlModulverteiler1Stufe = 0 And p_AnzahlModulverteiler2Stufe = 0 Then
                ' Without a distributor the line stops 10 short, leaving room for the plug symbol:
                ' a 7 step, plus 7, and 3 more.
                leitungsLaenge = letztesObjektPos.X - m_CursorX - 10
                DrawLine(0, leitungsLaenge, True)
                bewegeCursor(30, 7.0F)
                m_CursorX += 7
                bewegeCursor(90, 2.0F)
                bewegeCursor(270, 2.0F)
                DrawLine(0, 3.0F, True)
            Else
                ' With a distributor the return line runs straight to the x of the previous
                ' object.
                leitungsLaenge = letztesObjektPos.X - m_CursorX
                DrawLine(0, leitungsLaenge, True)
            End If

            posX = m_CursorX - 2
            posY = m_CursorY - 3
            DrawString("R2", posX, posY, m_fontSuperKlein)

            ' Going back to the saved branch point makes the second row mirror the first.
            m_CursorX = startX
            m_CursorY = startY

            DrawLine(270, 2.0F, True)
            DrawLine(180, 3.0F, True)
            DrawLine(270, 2.0F, True)
            DrawLine(180, 2.0F, True)

            '--- zweite Modulreihe des Strings
            For modulNr = 1 To p_MaxAnzahlModuleProString

                If AnzModuleNochZuZeichnen = 0 Then
                    Exit For
                End If

                If modulNr = 3 And p_MaxAnzahlModuleProString > 4 Then
                    '--- Unterbrechung für ausgelassene Module
                    DrawLine(180, 3.0F, True)
                    hoeheLuecke2 = 6
                    breiteLuecke2 = 2
                    posY = m_CursorY - hoeheLuecke2 / 2
                    m_g.FillRectangle(m_whiteBrush, m_CursorX, posY, breiteLuecke2, hoeheLuecke2)
                    zeichneLinieVon(m_CursorX, posY, 270, hoeheLuecke2, False)
                    zeichneLinieVon(m_CursorX + breiteLuecke2, posY, 270, hoeheLuecke2, False)
                    DrawLine(180, 2.0F, True)
                ElseIf Not (modulNr > 3 And modulNr + 1 < p_MaxAnzahlModuleProString) Then
                    ' The second row numbers its modules as the next string.
                    zweiterModulPos = druckeModul(strNo + 1, modulNr, trafolos)
                End If

                '--- Erdungsverbindung bei trafolosen Wechselrichtern
                If modulNr = 1 And trafolos Then
                    posX = CSng(1.5 * m_einheitX)
                    leitungDrucken(posX, zweiterModulPos.Y, 0, zweiterModulPos.X - posX, False, m_blackPenDottedErdung)
                End If

                AnzModuleNochZuZeichnen = AnzModuleNochZuZeichnen - 1
            Next

            ' These closing strokes join the second row's end back toward the first row.
            DrawLine(270, 5.0F, True)
            DrawLine(0, 4.0F, True)
            DrawLine(270, 2.0F, True)

        End If

        ' ersterModulPos is overwritten by each druckeModul call, so this is the last module drawn
        ' in row 1, not module 1.
        Return ersterModulPos

    End Function

#End Region


#Region "Stromlaufplan Druckmethoden"

    ''' <summary>
    ''' Draws the first-stage distributor numbered by klemme, its two poles to the inverter at
    ''' WRPos, and then its second-stage distributors or, if there are none, its strings directly.
    ''' anzStringsGezeichnet is passed by value, so its running total stays local.
    ''' </summary>
    Private Sub druckeMV1(ByVal klemme As Integer, ByVal anzStringsKlemme As Integer, _
                          ByVal p_ArtNrMV1Stufe As String, ByVal p_ArtNrMV2Stufe As String, ByVal WRPos As PointF, _
                          ByVal WRHoehe As Single, ByVal p_AnzahlModulverteiler1Stufe As Integer, _
                          ByVal p_AnzahlModulverteiler2Stufe As Integer, ByVal p_AnzahlStrings As Integer, _
                          ByVal p_MaxAnzahlModuleProString As Integer, _
                          ByVal p_GesamtAnzahlModule As Integer, ByVal p_trafolos As Boolean, _
                          ByVal sindYSteckereVorhanden As Boolean, ByVal p_arrAnzModuleProString() As Integer, _
                          ByVal p_arrAnzStrings() As Integer, ByVal p_multiString As Boolean, ByVal anzStringsGezeichnet As Integer)

        Dim strChar As StringFormat
        Dim stringAbstand As Single, Breite1Rechteck As Single, Hoehe1Rechteck As Single, punkteHoehe As Single
        Dim nrMV2 As Integer
        Dim startPosMV1 As PointF
        Dim sBuf As String
        Dim posX, posY As Single
        Dim pol, versatzY, nrOffsetMV2, AnzahlStufenMV2Stufe As Integer
        Dim stringsProMV2Klein, anzStringsMV2, stringsProMV2Gross, anzahlMV2Gross As Integer
        Dim punkteZeichnen As Boolean
        Dim anteilGross As Single
        Dim unterbrechungBreite, unterbrechungHoehe, unterbrechungX, unterbrechungY As Integer

        Hoehe1Rechteck = 75
        Breite1Rechteck = 25
        stringAbstand = 8
        strChar = New StringFormat()
        punkteHoehe = 14
        versatzY = 5
        m_CursorX = 8 * m_einheitX

        '----------------------------
        '--- 1. Position des Modulverteilers 1. Stufe bestimmen
        '----------------------------
        If p_AnzahlModulverteiler1Stufe = 1 Then
            ' A single box is centred on the page; with two, they sit above and below the middle,
            ' 8 units apart, with klemme 2 the lower one.
            m_CursorY = Int(m_randOben + m_Height / 2 - Hoehe1Rechteck / 2 + versatzY)
        Else
            m_CursorY = Int(m_randOben + m_Height / 2 - stringAbstand / 2 - Hoehe1Rechteck + versatzY)
            If klemme = 2 Then
                m_CursorY = m_CursorY + Hoehe1Rechteck + stringAbstand
            End If
        End If

        '----------------------------
        '--- 2. Modulverteiler 1. Stufe rechteckig darstellen
        '----------------------------
        startPosMV1 = New PointF(m_CursorX, m_CursorY)
        ' Box of 25 by 75; startPosMV1 stays the anchor for all later positions.
        DrawRectangle(startPosMV1.X, startPosMV1.Y, Breite1Rechteck, Hoehe1Rechteck, False, "", False)

        sBuf = ""
        posX = m_CursorX + 3
        posY = m_CursorY + 5

        strChar.Alignment = StringAlignment.Center
        strChar.LineAlignment = StringAlignment.Center
        ' The empty text is drawn centred in the upper half of the box.
        m_g.DrawString(sBuf, m_fontKlein, m_blackBrush, New RectangleF(startPosMV1.X, startPosMV1.Y, Breite1Rechteck, Hoehe1Rechteck / 2), strChar)
        strChar.Dispose()

        '--- Nr. Modulverteiler 1. Stufe darstellen
        posX = Int(m_CursorX + Breite1Rechteck / 2 - m_g.MeasureString(klemme.ToString(), m_fontGross).Width / 2)
        ' The number is centred by its measured width and placed 20 units above the box bottom.
        posY = m_CursorY + Hoehe1Rechteck - 20
        DrawString(klemme.ToString(), posX, posY, m_fontGross)

        m_CursorX = startPosMV1.X + Breite1Rechteck

        ' With two boxes, klemme 1 takes its poles 20 below its middle and klemme 2 takes them 28
        ' above its own, so both pairs come out toward the page centre.
        If p_AnzahlModulverteiler1Stufe > 1 Then
            If klemme = 1 Then
                m_CursorY = startPosMV1.Y + Hoehe1Rechteck / 2 + 20
            Else
                m_CursorY = startPosMV1.Y + Hoehe1Rechteck / 2 - 20 - stringAbstand
            End If
        Else
            m_CursorY = startPosMV1.Y + Hoehe1Rechteck / 2 - stringAbstand / 2
        End If

        '----------------------------
        '--- 3. Leitungen zum Wechselrichter (beide Pole)
        '----------------------------
        posX = m_CursorX
        posY = m_CursorY

        ' Pole 1 (R1) and pole 2 (R2) run 8 units apart; each gets a plug symbol and then runs to
        ' WRPos.X.
        For pol = 1 To 2

            If pol = 2 Then
                m_CursorX = posX
                m_CursorY = posY + stringAbstand
            End If

            If pol = 1 Then
                sBuf = "R1"
            Else
                sBuf = "R2"
            End If

            DrawLine(0, 7.0F, True)
            bewegeCursor(30, 7.0F)
            m_CursorX += 7
            bewegeCursor(90, 2.0F)
            bewegeCursor(270, 2.0F)
            DrawLine(0, WRPos.X - m_CursorX, True)
            DrawString(sBuf, m_CursorX - 2, m_CursorY - 4, m_fontSuperKlein)
        Next

        '----------------------------
        '--- 4. Modulverteiler 2. Stufe
        '----------------------------
        If p_AnzahlModulverteiler2Stufe > 0 Then

            ' Second-stage distributors are shared out per terminal, rounding up. For example, 5
            ' over 2 terminals gives 3 each, so klemme 2 covers global numbers 4 to 6.
            AnzahlStufenMV2Stufe = CInt(Math.Ceiling(p_AnzahlModulverteiler2Stufe / p_AnzahlModulverteiler1Stufe))
            nrOffsetMV2 = (klemme - 1) * AnzahlStufenMV2Stufe
            punkteZeichnen = AnzahlStufenMV2Stufe > 2

            '--- gesamte Anzahl Strings auf die Modulverteiler 2. Stufe aufteilen
            stringsProMV2Gross = CInt(Math.Ceiling(p_AnzahlStrings / p_AnzahlModulverteiler2Stufe))
            ' Strings per second-stage distributor differ by at most one: gross = ceil(strings /
            ' count), klein = gross - 1.
            stringsProMV2Klein = stringsProMV2Gross - 1
            ' anteilGross is the share of this terminal's distributors that take the larger count.
            ' With 13 strings on 5 distributors (3 and 2) and 8 strings on 3: 8/3 - 2 = 0.667, so
            ' 2 take 3 and one takes 2, which makes 8.
            anteilGross = CSng(anzStringsKlemme / AnzahlStufenMV2Stufe - stringsProMV2Klein)
            anzahlMV2Gross = CInt(AnzahlStufenMV2Stufe * anteilGross)
            Dim anzahlMV2Klein As Integer = CInt(AnzahlStufenMV2Stufe * (1 - anteilGross))

            For nrMV2 = 1 To AnzahlStufenMV2Stufe

                ' The last terminal may get fewer distributors; with 5 over 2, klemme 2 stops
                ' after number 5.
                If nrOffsetMV2 + nrMV2 > p_AnzahlModulverteiler2Stufe Then
                    Exit For
                End If

                If nrMV2 <= anzahlMV2Gross Then
                    anzStringsMV2 = stringsProMV2Gross
                Else
                    anzStringsMV2 = stringsProMV2Klein
                End If

                ' Only the first distributor, the last of this terminal and the overall last are
                ' drawn; the others are shown as dots.
                If nrMV2 = 1 Or nrMV2 = AnzahlStufenMV2Stufe Or nrOffsetMV2 + nrMV2 = p_AnzahlModulverteiler2Stufe Then

                    druckeMV2(klemme, klemme, nrOffsetMV2 + nrMV2, nrMV2, p_ArtNrMV2Stufe, startPosMV1, Hoehe1Rechteck, p_AnzahlModulverteiler1Stufe, p_AnzahlModulverteiler2Stufe, p_AnzahlStrings, p_MaxAnzahlModuleProString, p_GesamtAnzahlModule, p_trafolos, sindYSteckereVorhanden, p_arrAnzModuleProString, p_arrAnzStrings, p_multiString, anzStringsMV2, anzStringsGezeichnet)

                ElseIf punkteZeichnen Then

                    '--- ausgelassene Modulverteiler andeuten
                    m_CursorY = startPosMV1.Y + Hoehe1Rechteck / 2 - punkteHoehe / 2 + 2
                    sBuf = "."
                    DrawString(sBuf, m_CursorX, m_CursorY, m_fontGross)
                    m_CursorY += 3
                    DrawString(sBuf, m_CursorX, m_CursorY, m_fontGross)

                    '--- Unterbrechung der Leitungen
                    unterbrechungHoehe = 3
                    unterbrechungBreite = 35
                    ' The white break of 35 by 3 is centred on the 25-wide box, 5 units out on
                    ' each side, and cuts the lines across at the box centre.
                    unterbrechungX = CInt(startPosMV1.X - (unterbrechungBreite - 25) / 2)
                    unterbrechungY = CInt(startPosMV1.Y + Hoehe1Rechteck / 2 - unterbrechungHoehe / 2)
                    m_g.FillRectangle(m_whiteBrush, unterbrechungX, unterbrechungY, unterbrechungBreite, unterbrechungHoehe)
                    zeichneLinieVon(unterbrechungX, unterbrechungY, 0, unterbrechungBreite, False)
                    zeichneLinieVon(unterbrechungX, unterbrechungY + unterbrechungHoehe, 0, unterbrechungBreite, False)

                    ' Dots and break are drawn only once, however many distributors are omitted.
                    punkteZeichnen = False

                End If

                ' Omitted distributors are counted too, so each drawn distributor gets the true
                ' number of strings before it.
                anzStringsGezeichnet = anzStringsGezeichnet + anzStringsMV2
            Next

        Else

            ' Without a second stage, the strings hang directly from this box; the zero arguments
            ' stand for no second-stage distributor and no strings counted yet.
            druckeStringsOhneMV2(klemme, klemme, 0, 0, startPosMV1, Hoehe1Rechteck, Breite1Rechteck, p_AnzahlModulverteiler1Stufe, p_AnzahlModulverteiler2Stufe, p_AnzahlStrings, p_MaxAnzahlModuleProString, p_GesamtAnzahlModule, p_trafolos, sindYSteckereVorhanden, p_arrAnzModuleProString, p_arrAnzStrings, p_multiString, 0, 0)

        End If

    End Sub

#End Region

End Class
End Namespace
