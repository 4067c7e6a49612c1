' Draws pieces of a wiring diagram onto the shared graphics object m_g: the box for a second-stage
' distributor with its two feed lines, the start of the grid connection, meter boxes and a small
' dotted box. The methods share the cursor m_CursorX/m_CursorY, which each one sets before drawing
' relative to it, and some leave it moved for the next drawing step. druckeMV2 places its box
' relative to the previously drawn object and then passes the box's position and size on to
' druckeStrings. druckZaehler picks a meter's inner symbol by comparing its title with localized
' texts and can restore the vertical cursor afterwards.
Option Explicit On

Namespace Galnelio.Druck
    Partial Public Class Kombination

#Region "Kästchen drucken"

        ''' <summary>
        ''' Sizes the box from the number of second-stage distributors, places it next to the
        ''' previous object, draws the two incoming lines and the rectangle, and labels it only when
        ''' klemme is nonzero.
        ''' </summary>
        Private Sub druckeMV2(ByVal klemme As Integer, ByVal nrMV1 As Integer, ByVal nrMV2 As Integer,
                              ByVal nrMV2proKlemme As Integer, ByVal p_ArtNrMV2Stufe As String,
                              ByVal letzesObjektPos As PointF,
                              ByVal letztesObjektHoehe As Single,
                              ByVal p_AnzahlModulverteiler1Stufe As Integer,
                              ByVal p_AnzahlModulverteiler2Stufe As Integer, ByVal p_AnzahlStrings As Integer,
                              ByVal p_MaxAnzahlModuleProString As Integer,
                              ByVal p_GesamtAnzahlModule As Integer,
                              ByVal p_trafolos As Boolean, ByVal sindYSteckereVorhanden As Boolean,
                              ByVal p_arrAnzModuleProString As Integer(),
                              ByVal p_arrAnzStrings As Integer(),
                              ByVal p_multiString As Boolean,
                              ByVal anzStringsProMV2 As Integer,
                              ByVal anzStringsGezeichnet As Integer)
            Dim kapionsHoehe As Single
            Dim kaestchenBreite, kaestchenHoehe, kaestchenTextHoehe As Single
            Dim abstand As Single
            Dim p_text As String

            Dim format As StringFormat
            Dim pos As PointF

            kaestchenBreite = 20
            kaestchenTextHoehe = 14
            abstand = 10
            kapionsHoehe = 8
            format = New StringFormat()

            'Höhe des Kästchens nach der Anzahl der Modulverteiler 2. Stufe.
            If p_AnzahlModulverteiler2Stufe = 1 Then
                ' One box gets 85 units of height, two get 45 each, and three or more get 30; zero
                ' or a negative count also gets 30.
                kaestchenHoehe = 85
            ElseIf p_AnzahlModulverteiler2Stufe = 2 Then
                kaestchenHoehe = 45
            Else
                kaestchenHoehe = 30
            End If

            ' With two or more boxes, box 1 sits above the previous object's middle and all others
            ' below, with a 14-unit gap (kaestchenTextHoehe) between them. Example: Y=100, height
            ' 40, box 45 gives box 1 at 68..113 and any other number at 127..172.
            If p_AnzahlModulverteiler2Stufe >= 2 Then
                If nrMV2proKlemme = 1 Then
                    m_CursorY = letzesObjektPos.Y + letztesObjektHoehe / 2 - kaestchenTextHoehe / 2 - kaestchenHoehe
                Else
                    m_CursorY = letzesObjektPos.Y + letztesObjektHoehe / 2 + kaestchenTextHoehe / 2
                End If
            Else
                ' A single box is centred on the previous object: 100 + 40/2 - 85/2 = 77.5.
                m_CursorY = letzesObjektPos.Y + letztesObjektHoehe / 2 - kaestchenHoehe / 2
            End If

            ' pos keeps the box's top edge, while the cursor moves to kapionsHoehe/2 above the
            ' box's middle. The two feed lines therefore lie 8 apart and are centred on the box:
            ' with a top of 77.5 and a height of 85, they sit at 116 and 124.
            pos = New PointF(letzesObjektPos.X, m_CursorY)
            m_CursorX = pos.X
            m_CursorY = pos.Y + kaestchenHoehe / 2 - kapionsHoehe / 2

            If p_AnzahlModulverteiler1Stufe = 0 Then
                ' Keine Modulverteiler. die Module werden direkt an die Wechselrichter angeschlossen.
                Dim startX As Single = m_CursorX
                Dim startY As Single = m_CursorY
                ' Draws the same connector figure twice, and the second one restarts at startX,
                ' kapionsHoehe lower.
                For i As Integer = 1 To 2
                    If i = 2 Then
                        m_CursorX = startX
                        m_CursorY = startY + kapionsHoehe
                    End If
                    If i = 1 Then
                        p_text = ""
                    Else
                        p_text = ""
                    End If
                    DrawTextRotated(p_text, m_CursorX - 3, m_CursorY - 2, m_fontSuperKlein)
                    drawLine(180, 3, True)
                    moveCursor(90, 2)
                    moveCursor(270, 2)
                    m_CursorX -= 7
                    moveCursor(30, 7)
                    drawLine(180, 7, True)
                Next
            Else
                ' The second label and line start abstand to the right of, and kapionsHoehe lower
                ' than, the cursor as the first line left it.
                DrawTextRotated("", m_CursorX - 2, m_CursorY - 5, m_fontSuperKlein)
                drawLine(180, abstand, True)
                m_CursorX += abstand
                m_CursorY += kapionsHoehe
                DrawTextRotated("", m_CursorX - 2, m_CursorY - 4, m_fontSuperKlein)
                drawLine(180, abstand, True)
            End If

            ' The rectangle starts at the cursor's X after the lines and at the top stored in pos.
            ' pos.X then takes that X, so the labels and druckeStrings use the box's left edge.
            DrawRectangle(m_CursorX, pos.Y, kaestchenBreite, kaestchenHoehe, True, "", True)
            pos.X = m_CursorX

            ' One label is centred in the upper half of the box, and the other, combining klemme
            ' and nrMV2proKlemme, in a 10-unit strip at its bottom.
            If klemme <> 0 Then
                p_text = ""
                format.Alignment = StringAlignment.Center
                format.LineAlignment = StringAlignment.Center
                m_g.DrawString(p_text, m_fontSehrKlein, m_blackBrush, New RectangleF(pos.X, pos.Y, kaestchenBreite, kaestchenHoehe / 2), format)
                p_text = klemme.ToString() & "" & nrMV2proKlemme.ToString()
                m_g.DrawString(p_text, m_fontSehrKlein, m_blackBrush, New RectangleF(pos.X, pos.Y + kaestchenHoehe - 10, kaestchenBreite, 10), format)
            End If
            ' format is created on every call and is only used for the labels, so it is disposed
            ' here.
            format.Dispose()

            pos.X = m_CursorX
            druckeStrings(klemme, nrMV1, nrMV2, nrMV2proKlemme, pos, kaestchenHoehe, kaestchenBreite,
                          p_AnzahlModulverteiler1Stufe, p_AnzahlModulverteiler2Stufe, p_AnzahlStrings,
                          p_MaxAnzahlModuleProString, p_GesamtAnzahlModule, p_trafolos, sindYSteckereVorhanden,
                          p_arrAnzModuleProString, p_arrAnzStrings, p_multiString, anzStringsProMV2, anzStringsGezeichnet)
        End Sub

#End Region

        ''' <summary>
        ''' Starts the grid side: a short line, a symbol, and the breaker title above it. Only
        ''' p_strSicherungsautomat is drawn.
        ''' </summary>
        Private Sub druckNetz(ByVal p_strSicherungsautomat As String, ByVal p_strEinspeisezaehler As String, ByVal p_strBezugszaehler As String, ByVal p_strNiederspannungsnetz As String, ByVal p_strNetz As String)
            Dim title As String
            Dim _left As Single
            Dim abstandY As Integer = 5

            ' Vertically, the cursor is placed 5 units below the middle of the drawing area that
            ' starts at m_randOben; _left keeps the start X so the title lines up with the line.
            m_CursorY = m_randOben + m_Height / 2 + abstandY
            m_CursorX = 12 * m_einheitX
            _left = m_CursorX

            drawLine(0, 3, True)
            moveCursor(30, 9)
            drawSymbol(m_CursorX + 7, m_CursorY - 4, 6, 120, 2, 3)

            title = p_strSicherungsautomat
            DrawTextRotated(title.Replace("", ""), _left, m_CursorY - 21, m_fontSehrKlein)
        End Sub

        ''' <summary>
        ''' Draws a 13x20 meter box centred vertically on the cursor, then a symbol that depends on
        ''' the title, a centred text for two meter types, and the title 11 units above the box.
        ''' </summary>
        Private Sub druckZaehler(ByVal title As String, ByVal positionierung As Boolean, ByVal right2left As Boolean)
            Dim hoehe As Integer = 20
            Dim breite As Integer = 13
            Dim startX As Single = m_CursorX
            Dim startY As Single = m_CursorY
            Dim posX As Single = m_CursorX
            Dim posY As Single = m_CursorY
            Dim cursorYAlt As Single = m_CursorY

            ' When drawing right to left, the box extends left of the cursor: a cursor X of 100
            ' gives 87..100.
            If right2left Then
                posX -= breite
            End If
            posY -= CSng(hoehe / 2)
            m_g.DrawRectangle(m_blackPen, posX, posY, breite, hoehe)
            posY += 6

            ' From here on breite is negative for right-to-left drawing, so drawKontakt and the
            ' centring below measure from the cursor toward the left.
            If right2left Then
                posX = m_CursorX
                breite = -breite
            End If

            Dim zaehlerTyp As String = title.Replace("", "")

            If zaehlerTyp = Global.PVscout.Sprache.Sprache.getText(41).Replace("", "") Then
                drawKontakt(posX, posY, 0, breite, positionierung)
                posY -= 3
                posX -= 2
                drawSymbol(posX, posY, 9, 180, 2, 3)
            ElseIf zaehlerTyp = Global.PVscout.Sprache.Sprache.getText(42).Replace("", "") Then
                drawKontakt(posX, posY, 0, breite, positionierung)
                posY -= 3
                posX += 2
                drawSymbol(posX, posY, 9, 0, 2, 3)
            ElseIf zaehlerTyp = Global.PVscout.Sprache.Sprache.getText(43).Replace("", "") Then
                ' This type draws from the cursor itself rather than from posX/posY, and it moves
                ' m_CursorY.
                drawLine(180, 3, True)
                drawMarker(m_CursorX)
                drawLine(90, 3.5F, True)
                drawMarker(m_CursorX)
                drawLine(90, 3.5F, True)
                drawMarker(m_CursorX)
                m_CursorY += 7
                drawLine(270, 3.5F, True)
                drawMarker(m_CursorX)
                drawLine(270, 3.5F, True)
                drawMarker(m_CursorX)
            End If

            ' Centres the text in the box using the signed width. Example: startX 100 and text
            ' width 5 give 100 + (13-5)/2 = 104 left to right, and 100 + (-13-5)/2 = 91 right to
            ' left, both inside the box.
            If zaehlerTyp = Global.PVscout.Sprache.Sprache.getText(41).Replace("", "") Or zaehlerTyp = Global.PVscout.Sprache.Sprache.getText(42).Replace("", "") Then
                Dim text As String = Global.PVscout.Sprache.Sprache.getText(44)
                Dim textGroesse As SizeF = m_g.MeasureString(text, m_fontNormal)
                Dim textBreite As Single = textGroesse.Width
                posX = startX + (breite - textBreite) / 2
                posY = startY + 1
                m_g.DrawString(text, m_fontNormal, m_blackBrush, posX, posY)
            End If

            ' In both directions the title starts at the box's left edge, because breite is
            ' negative when right2left is set.
            If right2left Then
                posX = startX + breite
            Else
                posX = startX
            End If
            posY = CSng(startY - hoehe / 2 - 11)
            m_g.DrawString(title.Replace("", ""), m_fontSehrKlein, m_blackBrush, posX, posY)

            ' Undoes any vertical cursor movement made while drawing the symbol; m_CursorX is not
            ' restored.
            If positionierung Then
                m_CursorY = cursorYAlt
            End If
        End Sub

        ''' <summary>
        ''' Draws a 13-unit dotted line from p_xpos and a dotted 6x2 box 8 units left of it, centred
        ''' on m_CursorY as the line leaves it.
        ''' </summary>
        Private Sub druckKaestchen(ByVal p_xpos As Single)
            m_CursorX = p_xpos
            drawLine(180, 13, m_blackPenDotted)
            m_g.DrawRectangle(m_blackPenDotted, p_xpos - 8, m_CursorY - 1, 6, 2)
        End Sub

        ''' <summary>
        ''' Uses the defaults: the cursor height is restored and the box is drawn left to right.
        ''' </summary>
        Private Sub druckZaehler(ByVal title As String)
            druckZaehler(title, True, False)
        End Sub

    End Class
End Namespace
