' Draws parts of a diagram onto the shared Graphics object m_g. It covers the labels for the
' strings of one terminal block plus a set of line, text and rectangle helpers. The helpers keep a
' pen position in m_CursorX/m_CursorY. The angle-based DrawLine overloads read that position and,
' when positionierung is True, move it to the line's end, so later calls without coordinates
' continue from there. DrawString stores where its text ended in m_NextCursorX/m_NextCursorY.
' druckeStringBlock decides which strings of a block get a visible label, passes each to a
' labelling routine and draws an elision mark for the strings it skips.
Namespace Galnelio.Druck
Partial Public Class Kombination

    ''' <summary>
    ''' Every DrawString overload sets these to the right edge and bottom of the text just drawn, so
    ''' a caller can place the next item after it.
    ''' </summary>
    Private m_NextCursorX, m_NextCursorY As Single
    Private m_einheitY As Single
    Private m_randLinks As Single
    Private m_randRechts As Single
    ''' <summary>
    ''' Used only by DrawLine(Ausrichtung, Ausrichtung) to draw column-wide rules: the right column
    ''' starts here and the left column ends at m_randSpalte1v2Rechts.
    ''' </summary>
    Private m_randSpalte2v2Links As Single
    Private m_randSpalte1v2Rechts As Single
    ''' <summary>
    ''' Pen for the dotted vertical line drawn below the first label when trafolos is set.
    ''' </summary>
    Private m_blackPenDottedErdung As Pen
    ''' <summary>
    ''' Fills the small box that marks the elided middle of a string block.
    ''' </summary>
    Private m_whiteBrush As SolidBrush
    Private m_fontGrossBold As Font
    Private m_fontKlein As Font
    Private m_fontNormal As Font

#Region "Druckroutinen"

    Private Sub druckeStringBlock(ByVal klemme As Integer, ByVal nrMV1 As Integer, ByVal nrMV2 As Integer, ByVal nrMV2proKlemme As Integer,
                ByVal letztesObjektPos As PointF, ByVal letztesObjektHoehe As Single, ByVal letztesObjektBreite As Single,
                ByVal p_AnzahlModulverteiler1Stufe As Integer, ByVal p_AnzahlModulverteiler2Stufe As Integer, ByVal p_AnzahlStrings As Integer,
                ByVal p_MaxAnzahlModuleProString As Integer, ByVal p_GesamtAnzahlModule As Integer, ByVal trafolos As Boolean,
                ByVal sindYSteckereVorhanden As Boolean, ByVal p_arrAnzModuleProString() As Integer, ByVal p_arrAnzStrings() As Integer,
                ByVal p_multiString As Boolean, ByVal anzStringsProMV2 As Integer, ByVal p_anzStringsGezeichnet As Integer)

        Dim anzStringsKlemme, i, k, gesStrings, j, h, stringNr, zaehler, breiteFeld, hoeheFeld As Integer
        Dim string_pos, letzterStringPos As PointF
        Dim return_string As String
        Dim zeichnet, fertig As Boolean
        Dim cursXMV1, cursYFeld, linieNachOben_x, linieNachOben_y, cursY As Single

        ' klemme is 1-based, so terminal n's string count sits at index n - 1.
        anzStringsKlemme = p_arrAnzStrings(klemme - 1)
        i = 0
        k = 0
        gesStrings = 0
        j = 0

        ' h is the number of strings in this block. Example: 10 strings over 3
        ' p_AnzahlModulverteiler1Stufe gives Ceiling(3.33) = 4, capped to 3 if this terminal has
        ' only 3 strings.
        If p_AnzahlModulverteiler1Stufe > 0 And p_AnzahlModulverteiler2Stufe = 0 Then
            If p_AnzahlModulverteiler1Stufe > 0 Then
                h = CInt(Math.Ceiling(p_AnzahlStrings / p_AnzahlModulverteiler1Stufe))
            End If
            If h > anzStringsKlemme Then
                h = anzStringsKlemme
            End If
        ElseIf p_AnzahlModulverteiler1Stufe > 0 And p_AnzahlModulverteiler2Stufe > 0 Then
            ' With both levels present, the caller supplies the block size, and numbering
            ' continues after the strings already drawn.
            h = anzStringsProMV2
            gesStrings = p_anzStringsGezeichnet
        Else
            h = 1
        End If

        ' k picks where the elision mark goes: 1 sits 22 above the block bottom and 2 sits 40
        ' above it. Without either case no mark is drawn.
        If h > 2 And p_AnzahlModulverteiler2Stufe > 0 Then
            k = 1
        End If

        If h > 3 And p_AnzahlModulverteiler2Stufe = 0 And Not (p_AnzahlModulverteiler1Stufe = 0) Then
            k = 2
        End If

        ' Numbering offset from the strings of earlier terminals plus earlier blocks at this
        ' terminal. Example: arr {5, 6}, klemme 2, nrMV2proKlemme 2, h 3 gives gesStrings 5 + 3 =
        ' 8 and j 3, so the first string here is number 9.
        If p_AnzahlModulverteiler2Stufe = 0 Then
            For zaehler = 1 To klemme - 1
                gesStrings = gesStrings + p_arrAnzStrings(zaehler - 1)
            Next
            If nrMV2proKlemme > 0 Then
                j = (nrMV2proKlemme - 1) * h
                gesStrings = gesStrings + j
            End If
        End If

        string_pos.X = letztesObjektPos.X
        string_pos.Y = letztesObjektPos.Y
        fertig = False
        zeichnet = False
        stringNr = gesStrings

        ' i counts positions within the block, stringNr counts over all strings, and j counts
        ' within the terminal. All three advance together each pass.
        Do Until fertig

            i += 1
            zeichnet = False
            stringNr = gesStrings + i
            j += 1
            string_pos.X = letztesObjektPos.X

            ' Labels go on the first and last string of the block, the last string overall and the
            ' last at this terminal. Other strings are elided.
            If i = 1 Or i = h Or stringNr = p_AnzahlStrings Or j = anzStringsKlemme Then
                zeichnet = True
            End If

            If i = 2 And p_AnzahlModulverteiler2Stufe <= 2 And Not sindYSteckereVorhanden Then
                zeichnet = True
            End If

            ' With Y connectors and an even count at this terminal, the second-to-last string is
            ' labelled too, so the last two can be paired.
            If sindYSteckereVorhanden And anzStringsKlemme Mod 2 = 0 And (p_AnzahlStrings - stringNr = 1 Or anzStringsKlemme - j = 1) Then
                zeichnet = True
            End If

            If zeichnet Then

                ' The first label sits 5 below the block top and the last sits 10 above its
                ' bottom. Y is not reset each pass, so other labels keep the previous Y.
                If i = 1 Then
                    string_pos.Y = letztesObjektPos.Y + 5
                ElseIf i = h Or stringNr = p_AnzahlStrings Or j = anzStringsKlemme Then
                    string_pos.Y = letztesObjektPos.Y + letztesObjektHoehe - 10
                End If

                ' A Y connector labels two strings at once, so i, stringNr and j advance one
                ' extra. This needs at least one more string overall, at this terminal and in this block.
                If sindYSteckereVorhanden And (p_AnzahlStrings - stringNr > 0 And anzStringsKlemme - j > 0 And h - i > 0) Then
                    ' A paired first label moves 4 further down, and any other paired label goes
                    ' 18 above the block bottom.
                    If i = 1 Then
                        string_pos.Y = string_pos.Y + 4
                    Else
                        string_pos.Y = letztesObjektPos.Y + letztesObjektHoehe - 18
                    End If
                    letzterStringPos = druckeStringMitYStecker(0, stringNr, string_pos, letztesObjektPos, letztesObjektHoehe, p_AnzahlModulverteiler1Stufe, p_AnzahlModulverteiler2Stufe, p_MaxAnzahlModuleProString, p_GesamtAnzahlModule, trafolos)
                    i += 1
                    stringNr += 1
                    j += 1
                ElseIf p_multiString Then
                    letzterStringPos = druckeMultiStringBeschriftung(0, stringNr, string_pos, letztesObjektPos, letztesObjektHoehe, p_AnzahlModulverteiler1Stufe, p_AnzahlModulverteiler2Stufe, p_MaxAnzahlModuleProString, p_GesamtAnzahlModule, trafolos, p_arrAnzModuleProString)
                Else
                    letzterStringPos = druckeStringBeschriftung(0, stringNr, string_pos, letztesObjektPos, letztesObjektHoehe, p_AnzahlModulverteiler1Stufe, p_AnzahlModulverteiler2Stufe, p_MaxAnzahlModuleProString, p_GesamtAnzahlModule, trafolos, p_arrAnzModuleProString)
                End If

                ' Because Y carries over, this puts a second label 10 below the first. Example:
                ' the first label at top + 5 leaves the second at top + 15.
                If i = 1 Or i = 2 Then
                    string_pos.Y = string_pos.Y + 10
                End If

            ElseIf k > 0 Then

                ' The elision mark goes 50 left of the block.
                string_pos.X = letztesObjektPos.X - 50
                If k = 1 Then
                    string_pos.Y = letztesObjektPos.Y + letztesObjektHoehe - 22
                Else
                    string_pos.Y = letztesObjektPos.Y + letztesObjektHoehe - 40
                End If

                return_string = DREIPUNKT
                DrawString(return_string, string_pos.X, string_pos.Y, m_fontGrossBold)
                DrawString(return_string, string_pos.X, string_pos.Y + 3, m_fontGrossBold)

                hoeheFeld = 3
                breiteFeld = 30
                ' Centres a 30-wide, 3-high box horizontally on the block. Example: block width 10
                ' gives X - 10, so the box spans X - 10 to X + 20. Vertically it is centred, then
                ' raised by 1.
                cursXMV1 = letztesObjektPos.X - (breiteFeld - letztesObjektBreite) / 2
                cursYFeld = CSng(letztesObjektPos.Y + letztesObjektHoehe / 2 - hoeheFeld / 2 - 1)

                m_g.FillRectangle(m_whiteBrush, cursXMV1, cursYFeld, breiteFeld, hoeheFeld)
                DrawLine(cursXMV1, cursYFeld, 0, breiteFeld, False)
                DrawLine(cursXMV1, cursYFeld + hoeheFeld, 0, breiteFeld, False)
                ' Resetting k means the elision mark is drawn at most once per block.
                k = 0

            End If

            ' This runs after the first label, or after a Y-connector pair that pushed i to 2, so
            ' letzterStringPos always holds a label's position here.
            If (i = 1 Or (i = 2 And sindYSteckereVorhanden)) And trafolos Then
                linieNachOben_x = CSng(1.5 * m_einheitX - 1)
                ' ... bis zu dieser Höhe
                linieNachOben_y = m_Height + m_randOben - letzterStringPos.Y - 20
                ' At 270 degrees sin is -1, so the line runs downward. Its end lies 20 above
                ' m_randOben + m_Height, and positionierung moves the pen there.
                DrawLine(linieNachOben_x, letzterStringPos.Y, 270, linieNachOben_y, True, m_blackPenDottedErdung)
                ' Three centred horizontal strokes 6, 4 and 2 wide, each one unit lower than the
                ' last, drawn under the line's end.
                DrawLine(m_CursorX - 3, m_CursorY, 0, 6, False, m_blackPen)
                DrawLine(m_CursorX - 2, m_CursorY + 1, 0, 4, False, m_blackPen)
                DrawLine(m_CursorX - 1, m_CursorY + 2, 0, 2, False, m_blackPen)

                cursY = m_randOben + m_Height - 3
                linieNachOben_x = 10 * m_einheitX
                return_string = Space(40)
                DrawString(Replace(return_string, "", ""), linieNachOben_x, cursY - 10, m_fontKlein)
            End If

            ' The block ends at its last position, the last string overall or the last string at
            ' this terminal, whichever comes first.
            If stringNr = p_AnzahlStrings Or i = h Or j = anzStringsKlemme Then
                fertig = True
            End If

        Loop

    End Sub

    ' Handhabt einen einheitlichen Font-Typ
    Private Sub DrawString(ByVal str As String, ByVal x As Single, ByVal y As Single)
        DrawString(str, x, y, m_fontNormal, m_blackBrush)
    End Sub

    ' Handhabt einen einheitlichen Font-Typ
    Private Sub DrawString(ByVal str As String, ByVal x As Single, ByVal y As Single, ByVal myFont As Font)
        DrawString(str, x, y, myFont, m_blackBrush)
    End Sub

    ' Handhabt einen einheitlichen Font-Typ
    Private Sub DrawString(ByVal str As String, ByVal x As Single, ByVal y As Single, ByVal myFont As Font, ByVal myBrush As Brush)

        m_g.DrawString(str, myFont, myBrush, x, y)
        ' The text is measured with the same font it was drawn in, so the next-cursor values match
        ' the rendered text.
        m_NextCursorX = x + m_g.MeasureString(str, myFont).Width
        m_NextCursorY = y + m_g.MeasureString(str, myFont).Height

    End Sub

    ' Zeichnet eine Linie (am Seitenrand)
    Private Sub DrawLine(ByVal AusrichtungX As Ausrichtung, ByVal AusrichtungY As Ausrichtung)

        ' Draws a horizontal rule at the current pen Y. Any other pair of alignments draws
        ' nothing.
        If AusrichtungX = Ausrichtung.Links And AusrichtungY = Ausrichtung.Rechts Then
            m_g.DrawLine(m_blackPen, m_randLinks, m_CursorY, Me.Width - m_randRechts, m_CursorY)
        ElseIf AusrichtungX = Ausrichtung.Links And AusrichtungY = Ausrichtung.MitteRechts Then
            m_g.DrawLine(m_blackPen, m_randLinks, m_CursorY, m_randSpalte1v2Rechts, m_CursorY)
        ElseIf AusrichtungX = Ausrichtung.MitteLinks And AusrichtungY = Ausrichtung.Rechts Then
            m_g.DrawLine(m_blackPen, m_randSpalte2v2Links, m_CursorY, Me.Width - m_randRechts, m_CursorY)
        End If

    End Sub

    ' Zeichnet eine Linie und liefert gleichzeitig die X-Position zurück
    Private Function DrawLine(ByVal x As Single, ByVal y As Single, ByVal steigung As Integer, ByVal width As Single, ByVal positionierung As Boolean, ByVal myPen As Pen) As Single

        Dim offsetY, myX, myY, neuX, neuY As Single

        myX = x
        myY = y

        ' Gegenkathete berechnen
        ' =GEGENKATHETE((W1/100*3,14)*B155;@Grad(C155)*2)
        offsetY = System.Math.Pow(width, 2) - System.Math.Pow(((steigung / 100) * width), 2)
        ' The return value is sqrt(width^2 - (steigung/100 * width)^2), taking steigung as
        ' hundredths rather than degrees. Example: steigung 90 and width 10 give sqrt(100 - 81),
        ' about 4.36.
        offsetY = System.Math.Pow(offsetY, 0.5)
        ' Bei einer negativen Breite nach unten gehen
        If width < 0 Then offsetY = -offsetY

        ' Screen Y grows downward, so sin is subtracted: 0 degrees draws to the right, 90 draws up
        ' and 270 draws down. Example: steigung 0 and width 20 end at (x + 20, y).
        neuX = myX + (System.Math.Cos(((steigung * System.Math.PI) / 180)) * width)
        neuY = myY - (System.Math.Sin(((steigung * System.Math.PI) / 180)) * width)

        ' The drawn coordinates and the stored cursor are both
        ' unscaled, so cursor-based calls keep passing unscaled values.
        m_g.DrawLine(myPen, myX, myY, neuX, neuY)

        ' Only positioned calls move the pen, so unpositioned lines leave later cursor-based
        ' drawing unaffected.
        If positionierung Then
            m_CursorX = neuX
            m_CursorY = neuY
        End If

        DrawLine = offsetY

    End Function

    ' Zeichnet eine Linie auf den aktuellen Bleistiftpositionen
    Private Sub DrawLine(ByVal x As Single, ByVal y As Single, ByVal steigung As Integer, ByVal width As Single, ByVal positionierung As Boolean)

        DrawLine(x, y, steigung, width, positionierung, m_blackPen)

    End Sub

    ' Zeichnet eine Linie auf den aktuellen Bleistiftpositionen
    Private Sub DrawLine(ByVal steigung As Integer, ByVal width As Single, ByVal myPen As Pen)

        DrawLine(steigung, width, False, myPen)

    End Sub

    ' Zeichnet eine Linie auf den aktuellen Bleistiftpositionen
    Private Sub DrawLine(ByVal steigung As Integer, ByVal width As Single, ByVal positionierung As Boolean, ByVal myPen As Pen)

        Dim x, y As Single

        ' Reads the stored pen position, letting callers chain lines that start where the last
        ' positioned line ended.
        x = m_CursorX
        y = m_CursorY

        DrawLine(x, y, steigung, width, positionierung, myPen)

    End Sub

    ' Zeichnet eine Linie auf den aktuellen Bleistiftpositionen
    Private Sub DrawLine(ByVal steigung As Integer, ByVal width As Single, ByVal positionierung As Boolean)
        DrawLine(steigung, width, positionierung, m_blackPen)
    End Sub

    ' Zeichnet eine Linie auf den aktuellen Bleistiftpositionen
    Private Sub DrawLine(ByVal steigung As Integer, ByVal width As Single)
        DrawLine(steigung, width, False)
    End Sub

    ' Bewegt die Bleistiftposition um width in Richtung steigung (Grad), ohne zu zeichnen
    Private Sub bewegeCursor(ByVal steigung As Integer, ByVal width As Single)
        ' Uses the same angle rule as DrawLine. Example: steigung 90 and width 10 move the pen 10
        ' up without drawing.
        m_CursorX = m_CursorX + CSng(System.Math.Cos(((steigung * System.Math.PI) / 180)) * width)
        m_CursorY = m_CursorY - CSng(System.Math.Sin(((steigung * System.Math.PI) / 180)) * width)
    End Sub

    ' Zeichnet ein Rechteck und beschriftet es auch gleich
    Private Sub DrawRectangle(ByVal x As Single, ByVal y As Single, ByVal width As Single, ByVal height As Single, Optional ByVal Right2Left As Boolean = False, Optional ByVal str As String = "", Optional ByVal positionierung As Boolean = False)

        Dim m_textSize As SizeF
        Dim m_textHeight, m_textTop As Single

        ' =WENN(M149=6;K147-I147+L147;K147)
        If Right2Left Then x -= width

        ' With Right2Left, x is first treated as the right edge and shifted left by width.
        m_g.DrawRectangle(m_blackPen, x, y, width, height)

        m_textSize = Me.m_g.MeasureString(str, m_fontSuperKlein)
        m_textHeight = m_textSize.Height
        ' The label is centred vertically in the rectangle and inset 0.5 from its left edge.
        m_textTop = y + (height - m_textHeight) / 2

        DrawString(str, x + 0.5, m_textTop, Me.m_fontSuperKlein)

        ' A positioned call leaves the pen at the rectangle's top-left corner, after any
        ' Right2Left shift.
        If positionierung Then
            Me.m_CursorX = x
            Me.m_CursorY = y
        End If

    End Sub

    ''' <summary>
    ''' Zeichnet eine kommentierte Linie bspw. Fluxdefekt
    ''' </summary>
    ''' <param name="steigung">die Steigung der Zuleitung in Grad</param>
    ''' <param name="width">die halbe Länge der Zuleitung im 100stel Meter</param>
    ''' <param name="str">der Kommentar, der an der Linie eingezeichnet wird</param>
    Private Sub DrawCommentedLine(ByVal steigung As Integer, ByVal width As Single, ByVal str As String)
        Dim lineY, lineX As Single

        lineX = Me.m_CursorX
        lineY = Me.m_CursorY

        ' Linie einzeichnen
        Me.DrawLine(steigung, width / 2, True)

        ' The comment is drawn at the end of the first half-line, 3 above it.
        m_g.DrawString(str, Me.m_fontSuperKlein, m_blackBrush, Me.m_CursorX, Me.m_CursorY - 3)

        ' Returning to the start lets the second half go the opposite way, so the whole line is
        ' centred on the original pen position.
        Me.m_CursorX = lineX
        Me.m_CursorY = lineY

        ' This half is not positioned, so the pen ends where it started. Example: steigung 0 and
        ' width 40 draw from x - 20 to x + 20.
        Me.DrawLine(steigung + 180, width / 2)

    End Sub
#End Region

End Class
End Namespace
