' Draws the wiring-diagram symbol of an inverter on the Graphics surface m_g, using the fields
' m_CursorX and m_CursorY as a shared drawing position that the helper calls leave behind. The
' drawing starts with the feed line, its conductor count and its labelled connection points: five
' when there are three feed phases, three otherwise. It then moves the cursor up to draw the
' inverter window with a diagonal, a header label, the type name and a dotted outline. Last, it
' loops over the terminals and either passes each of the first two to druckModulverteiler or draws
' strings directly with druckStringDirekt. m_g, the pens, the fonts, the brush and the layout
' fields must be set before the call.
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace Galnelio.Druck
Partial Public Class Kombination

    ''' <summary>
    ''' Shared cursor read back after each helper call, so the order of the drawing steps decides
    ''' where each part lands.
    ''' </summary>
    Private m_CursorY As Single
    Private m_CursorX As Single
    Private m_einheitX As Single
    Private m_Height As Single
    Private m_randOben As Single
    Private m_blackPenDotted As Pen
    Private m_blackPen As Pen
    Private AnzStringsNochZuZeichnen As Integer
    Private m_blackBrush As SolidBrush
    Private m_fontSehrSehrGrossBold As Font
    Private m_fontSuperKlein As Font
    Private m_fontSehrKlein As Font
    Private m_g As Graphics

    Private Sub druckWechselrichter(ByVal p_strWechselrichterTyp As String, ByVal p_AnzEinspeisePhasen As Integer,
                                    ByVal p_AnzahlStrings As Integer, ByVal p_AnzahlModulverteiler1Stufe As Integer,
                                    ByVal p_AnzahlModulverteiler2Stufe As Integer, ByVal p_AnzahlKlemmen As Integer,
                                    ByVal p_MaxAnzahlModuleProString As Integer, ByVal p_GesamtAnzahlModule As Integer,
                                    ByVal p_ArtNrMV1Stufe As String, ByVal p_ArtNrMV2Stufe As String,
                                    ByVal p_trafolos As Boolean, ByVal sindYSteckereVorhanden As Boolean,
                                    ByVal p_arrAnzModuleProString() As Integer, ByVal p_arrAnzStrings() As Integer,
                                    ByVal p_multiString As Boolean)

        Dim y As PointF     'Cursorposition
        Dim posString As PointF
        Dim maxAnzahlModuleJeMppt As Integer    'Anzahl der Strings für das aktuell betrachtete mppt

        Dim widthFenster1 As Integer
        Dim widthFenster2 As Integer
        Dim Hoehe As Single
        Dim r As Single
        Dim s As Single
        Dim offsetX As Single
        Dim abstandOben As Integer
        Dim laengeQuer As Integer

        Dim strAusgabe As String
        Dim groesse As SizeF
        Dim fmt As StringFormat
        Dim p As Pen
        Dim i1 As Integer
        Dim StringsJeMpptStartDerInteration As Integer   'Startet immer mit 0

        offsetX = 6
        widthFenster1 = 18
        abstandOben = 5
        ' Resets this class-level field to the full string count before any strings are drawn.
        AnzStringsNochZuZeichnen = p_AnzahlStrings
        ' The window grows 20 units per terminal, with a floor of 80. For example, 2 terminals
        ' give 60, which is raised to 80, and 5 terminals give 120.
        widthFenster2 = 20 + p_AnzahlKlemmen * 20
        If widthFenster2 < 80 Then
            widthFenster2 = 80
        End If
        ' Starts the drawing 5 units below the vertical middle of the area that begins at
        ' m_randOben.
        m_CursorY = m_randOben + m_Height / 2 + abstandOben
        m_CursorX = 12 * m_einheitX    'Begin der Zeichnung des Inverters

        zeichneLeitung(180, 3, True)
        ' The conductor count shown is the number of phases plus 2, so 3 phases print "5" and 1
        ' phase prints "3".
        zeichneAderanzahl(60, 5, (p_AnzEinspeisePhasen + 2).ToString())
        zeichneLeitung(180, 4, True)
        zeichneAnschlusspunkt(180, 2, m_blackPenDotted)

        If p_AnzEinspeisePhasen = 3 Then
            ' Each label is centred vertically on the current connection point by moving up half
            ' the text height.
            s = m_CursorY - Hoehe / 2
            DrawString(holeText(33), m_CursorX - offsetX, s, m_fontSuperKlein)
            zeichneLeitung(90, 5, True)
            zeichneAnschlusspunkt(180, 2, m_blackPenDotted)
            s = m_CursorY - Hoehe / 2
            DrawString(holeText(44), m_CursorX - offsetX, s, m_fontSuperKlein)
            zeichneLeitung(90, 5, True)
            zeichneAnschlusspunkt(180, 2, m_blackPenDotted)
            s = m_CursorY - Hoehe / 2
            DrawString(holeText(35), m_CursorX - offsetX, s, m_fontSuperKlein)
            ' Adds a 10-unit gap between the upper and lower groups of connection points.
            m_CursorY += 10
            zeichneLeitung(270, 5, True)
            zeichneAnschlusspunkt(180, 2, m_blackPenDotted)
            s = m_CursorY - Hoehe / 2
            DrawString(holeText(36), m_CursorX - offsetX, s, m_fontSuperKlein)
            zeichneLeitung(270, 5, True)
            zeichneAnschlusspunkt(180, 2, m_blackPenDotted)
            s = m_CursorY - Hoehe / 2
            DrawString(holeText(37), m_CursorX - offsetX, s, m_fontSuperKlein)
        Else
            ' The text height comes from the font's measured line height and is used to centre
            ' each label on its point.
            groesse = m_g.MeasureString("", m_fontSuperKlein)
            Hoehe = groesse.Height
            s = m_CursorY - Hoehe / 2
            DrawString(holeText(36), m_CursorX - offsetX, s, m_fontSuperKlein)
            zeichneLeitung(90, 5, True)
            zeichneAnschlusspunkt(180, 2, m_blackPenDotted)
            s = m_CursorY - Hoehe / 2
            DrawString(holeText(38), m_CursorX - offsetX, s, m_fontSuperKlein)
            ' The single-phase layout uses a smaller 5-unit gap between the groups.
            m_CursorY += 5
            zeichneLeitung(270, 5, True)
            zeichneAnschlusspunkt(180, 2, m_blackPenDotted)
            s = m_CursorY - Hoehe / 2
            DrawString(holeText(37), m_CursorX - offsetX, s, m_fontSuperKlein)
        End If

        m_CursorX -= 2
        m_CursorY -= 5
        ' Moves up by half the window height, so the window is centred on the connection points
        ' just drawn.
        m_CursorY -= CSng(widthFenster2 / 2)

        'Das Fenster wird mit Begrenzungen gezeichnet
        y = New PointF(m_CursorX - widthFenster1, m_CursorY)
        DrawRectangle(m_CursorX, m_CursorY, widthFenster1, widthFenster2, True, "", True)
        r = m_CursorX + widthFenster1
        s = m_CursorY + widthFenster2
        ' Diagonal from the window's top-right corner to its bottom-left, using the corner
        ' coordinates in r and s.
        m_g.DrawLine(m_blackPen, r, m_CursorY, m_CursorX, s)

        strAusgabe = ""
        r = m_CursorX
        s = m_CursorY - 2
        DrawString(strAusgabe, r, s, m_fontSehrSehrGrossBold)

        strAusgabe = ""
        r = m_CursorX + 8
        s = m_CursorY + widthFenster2 - 10
        DrawString(strAusgabe, r, s, m_fontSehrSehrGrossBold)

        'Ausgabe des Inverterkopfs
        strAusgabe = CStr(holeText(39))
        r = m_CursorX - 6
        s = m_CursorY - 18
        DrawString(strAusgabe, r, s, m_fontSuperKlein)

        ' Thin 0.25-width dashed pen, used only for the line under the header label.
        p = New Pen(Brushes.Black, 0.25)
        p.DashStyle = DashStyle.Dash
        zeichneLinieWinkel(r + 1, s + 3, 270, 25, False, p)

        strAusgabe = Replace(p_strWechselrichterTyp, "", "")
        r += 4
        s += 5
        fmt = New StringFormat()
        fmt.Alignment = StringAlignment.Near
        ' Drawing into a 30 by 15 layout rectangle wraps a long type name inside that box.
        m_g.DrawString(strAusgabe, m_fontSehrKlein, m_blackBrush, New RectangleF(r, s, 30, 15), fmt)

        laengeQuer = 11
        ' Three dotted segments, of lengths 11, widthFenster2 and 11, drawn at the angles 180, 270
        ' and 0.
        zeichneLeitungMitStift(180, laengeQuer, True, m_blackPenDotted)
        zeichneLeitungMitStift(270, widthFenster2, True, m_blackPenDotted)
        zeichneLeitungMitStift(0, laengeQuer, True, m_blackPenDotted)

        ' PointF is a structure, so posString is a copy and moving it for direct strings leaves y
        ' unchanged.
        posString = y
        ' Running count of strings already given to earlier terminals, passed to
        ' druckModulverteiler as the start offset.
        StringsJeMpptStartDerInteration = 0

        For i1 = 1 To p_AnzahlKlemmen
            ' Only terminals 1 and 2 can get a first-stage distributor, and only as many as there
            ' are distributors.
            If p_AnzahlModulverteiler1Stufe > 0 And p_AnzahlModulverteiler1Stufe >= i1 And i1 <= 2 Then
                'Ausgabe Mv1Stufe, wenn sie angeschlossen sind
                If i1 = 1 Then
                    ' The first terminal gets the rounded-up share of the strings, capped by
                    ' p_arrAnzStrings(0). For example, 5 strings over 2 distributors give
                    ' Ceiling(2.5) = 3, and a cap of 2 gives 2.
                    maxAnzahlModuleJeMppt = CInt(Math.Ceiling(p_AnzahlStrings / p_AnzahlModulverteiler1Stufe))
                    If maxAnzahlModuleJeMppt > p_arrAnzStrings(i1 - 1) Then
                        maxAnzahlModuleJeMppt = p_arrAnzStrings(i1 - 1)
                    End If
                Else
                    ' The second terminal takes every string the first did not, so 5 minus 2 gives
                    ' 3.
                    maxAnzahlModuleJeMppt = p_AnzahlStrings - StringsJeMpptStartDerInteration
                End If
                druckModulverteiler(i1, maxAnzahlModuleJeMppt, p_ArtNrMV1Stufe, p_ArtNrMV2Stufe, y, widthFenster2,
                                    p_AnzahlModulverteiler1Stufe, p_AnzahlModulverteiler2Stufe, p_AnzahlStrings,
                                    p_MaxAnzahlModuleProString, p_GesamtAnzahlModule, p_trafolos, sindYSteckereVorhanden,
                                    p_arrAnzModuleProString, p_arrAnzStrings, p_multiString, StringsJeMpptStartDerInteration)
                StringsJeMpptStartDerInteration = StringsJeMpptStartDerInteration + maxAnzahlModuleJeMppt
            ElseIf p_AnzahlModulverteiler1Stufe = 0 And p_AnzahlModulverteiler2Stufe = 0 And p_AnzahlStrings >= i1 Then
                druckStringDirekt(i1, 0, 0, 0, posString, widthFenster2, widthFenster1,
                                  p_AnzahlModulverteiler1Stufe, p_AnzahlModulverteiler2Stufe, p_AnzahlStrings,
                                  p_MaxAnzahlModuleProString, p_GesamtAnzahlModule, p_trafolos, sindYSteckereVorhanden,
                                  p_arrAnzModuleProString, p_arrAnzStrings, p_multiString, 0, 0)
                ' Each directly drawn string moves down 15 units so that the string outputs stack.
                posString.Y = posString.Y + 15
            End If
        Next

    End Sub

End Class
End Namespace
