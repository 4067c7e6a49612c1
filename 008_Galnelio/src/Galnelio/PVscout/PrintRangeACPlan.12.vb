' Draws headings, subheadings, grey table header bars, key/value rows and fuse symbols onto print
' pages of a PrintRange, using pens and a fixed margin, column and grid layout set up here. The
' text helpers share the vertical cursor m_CursorY: druckeTabellenKopf sets it just below its bar
' and WriteKeyValue advances it by one line, while getRectFuerTabellenKopf only reads it. The
' heading and header methods read margins such as m_randLinks and m_randRechts, which
' ErrechneAbstaende assigns, so their positions depend on it having run first. ZeichneSicherung
' draws a fuse symbol either horizontally or rotated by 90 degrees.
Imports System.Drawing
Imports System.Drawing.Printing
Imports Galnelio.Forms
Imports Galnelio.[Interface]
Imports Galnelio.Artikel
Imports Galnelio.Berechnung
Imports Galnelio.Druck
Imports System.Drawing.Text
Imports Galnelio.Sprache
Imports Galnelio.Auslegung
Imports Galnelio.Typ

Namespace Galnelio.PVscout
Partial Public Class PrintRangeACPlan
    Inherits PrintRange

    ' PARAMETER-DEFINITIONEN

#Region "declarePens()"
    Private Sub declarePens()
        m_penBlack = New Pen(System.Drawing.Color.Black, 0.3)
        m_penCheckboxChecked = New Pen(System.Drawing.Color.Red, 0.9)
        m_penBlackThin = New Pen(System.Drawing.Color.Black, 0.1)
        m_penBlackAuslegungNormal = New Pen(System.Drawing.Color.Black, NORMAL_STROKE_WIDTH)
        m_penBlackDotted = New Pen(System.Drawing.Color.Black, 0.1)
        ' GDI+ scales DashPattern entries by the pen width, so with width 0.1 the dashes and gaps
        ' are each 0.3 long.
        m_penBlackDotted.DashPattern = New Single() {3, 3}
        m_Druck_DCAnschlussplan_Pen = New Pen(Color.FromArgb(50, 100, 0), 0.6)
        m_Druck_DCAnschlussplan_PenThinDash = New Pen(Color.FromArgb(50, 100, 0), 0.1)
        ' At width 0.1 this pattern gives dashes 0.2 and gaps 0.3 long; both DC plan pens use the
        ' same RGB colour 50, 100, 0.
        m_Druck_DCAnschlussplan_PenThinDash.DashPattern = New Single() {2, 3}
    End Sub
#End Region

#Region "druckeUeberschrift(String, PrintRangeACPlan.Alignment, Boolean)"
    Private Sub druckeUeberschrift(text As String, p_alignment As Alignment, Optional isFirstPage As Boolean = False)
        Dim p_position As Integer
        Dim p_width As Integer

        Dim p_color As Color

        p_width = Me.Skaliere(12)
        ' There are three vertical positions: Skaliere(20) in landscape, Skaliere(41) on a
        ' portrait first page and Skaliere(62) on later portrait pages. Only the last is drawn in
        ' very light grey; a pen built from a black brush simply yields black.
        If Me.IsQuerformat Then
            p_position = Me.Skaliere(20)
            p_color = New Pen(New SolidBrush(Color.Black)).Color
        ElseIf isFirstPage Then
            p_position = Me.Skaliere(41)
            p_color = New Pen(New SolidBrush(Color.Black)).Color
        Else
            p_position = Me.Skaliere(62)
            p_color = SehrHellesGrau
        End If
        ' The text box starts at the left margin and is as wide as the page between both side
        ' margins.
        Me.Write(text, m_fontArial21Bold, p_color, m_randLinks, _
            p_position, m_real_maxX - m_randLinks - m_randRechts, _
            p_width, p_alignment)
    End Sub
#End Region

#Region "druckeUnterUeberschrift(String, PrintRangeACPlan.Alignment, Boolean)"
    Private Sub druckeUnterUeberschrift(text As String, p_alignment As Alignment, Optional isFirstPage As Boolean = False)
        Dim p_position As Integer
        Dim p_height As Integer
        Dim p_width As Integer
        Dim p_color As Color

        p_height = Me.Skaliere(12)
        ' In landscape the width comes from m_real_maxY minus the top and bottom margins, whereas
        ' portrait uses m_real_maxX minus the side margins. The colour is very light grey in every
        ' case.
        If Me.IsQuerformat Then
            p_position = Me.Skaliere(30)
            p_width = CInt(m_real_maxY - m_randOben - m_randUnten)
            p_color = SehrHellesGrau
        Else
            ' On a portrait first page the subheading sits at Skaliere(51), just below the
            ' first-page heading at Skaliere(41); later pages use Skaliere(31).
            If isFirstPage Then
                p_position = Me.Skaliere(51)
            Else
                p_position = Me.Skaliere(31)
            End If
            p_width = CInt(m_real_maxX - m_randLinks - m_randRechts)
            p_color = SehrHellesGrau
        End If
        Me.Write(text, m_fontArial18Kursiv, p_color, m_randLinks, _
            p_position, p_width, p_height, p_alignment)
    End Sub
#End Region

#Region "druckeTabellenKopf(String, Single, PointF, Font, Boolean)"
    ''' <summary>
    ''' Druckt den angegebenen Tabellenkopf (text) auf grauem Hintergrund
    ''' an der angegebenen Position (p_position)
    ''' </summary>
    ''' <param name="text">Tabellenkopftext</param>
    ''' <param name="p_width">Breite des Tabellenkopffelds</param>
    ''' <param name="p_position">Position des Tabellenkopffelds</param>
    Private Sub druckeTabellenKopf(text As String, p_width As Single, p_position As PointF, p_font As Font, Optional newLine As Boolean = True)
        Dim p_rect As Rectangle
        Dim p_YHeightDiff As Single
        Dim p_breite As Single
        Dim p_textSize As SizeF

        p_breite = p_width

        ' Bar height is the measured text height plus Skaliere(2), so the bar follows the font
        ' size rather than a fixed line height.
        p_textSize = Me.Graphics.MeasureString(text, p_font)
        p_YHeightDiff = p_textSize.Height + Me.Skaliere(2)

        ' CInt rounds each coordinate to the nearest integer (ties to even), so fractional
        ' positions can shift by up to half a unit.
        p_rect = New Rectangle(CInt(p_position.X), CInt(p_position.Y), CInt(p_breite), CInt(p_YHeightDiff))

        Me.Graphics.FillRectangle(m_brushGrau, p_rect)

        Me.Write(text, p_font, New Pen(New SolidBrush(Color.Black)).Color, _
            p_rect, Alignment.LinksMitte, newLine)

        ' Moves the shared cursor to 0.8 below the bar's bottom edge. For example, a bar at Y 50
        ' with height 6 leaves m_CursorY at 56.8, where the following rows start.
        m_CursorY = p_position.Y + 0.8 + p_YHeightDiff
    End Sub

#End Region

#Region "getRectFuerTabellenKopf(String, Boolean, Boolean)"
    Private Function getRectFuerTabellenKopf(text As String, isHalf As Boolean, Optional isRight As Boolean = False) As Rectangle
        Dim p_width As Single
        Dim p_rect As Rectangle
        Dim p_YHeightDiff As Single

        Dim p_sizeGesamtBreite = Me.getGesamtBreite

        p_width = p_sizeGesamtBreite.Width - m_randRechts - m_randLinks

        ' In the half case each part loses another Skaliere(1), so the two bars do not touch.
        If isHalf Then
            ' Abstand zum grauen Balken herstellen
            p_width = p_width / 2 - Me.Skaliere(1)
        End If

        ' Only the bar height depends on the text, measured in m_fontArial12Bold. The text itself
        ' is not drawn here, and m_CursorY is read for the top edge but left unchanged, so writing
        ' the text and moving the cursor is up to the caller.
        Dim p_sizeHead = Me.Graphics.MeasureString(text, m_fontArial12Bold)
        p_YHeightDiff = p_sizeHead.Height + Me.Skaliere(2)

        ' The right half starts Skaliere(2) after the end of the left half. With margin 20 and a
        ' half width of 84, for example, it begins at 104 plus Skaliere(2).
        If isRight Then
            ' Rechter Teil
            p_rect = New Rectangle(CInt(m_randLinks + p_width + Me.Skaliere(2)), CInt(m_CursorY), CInt(p_width), CInt(p_YHeightDiff))
        Else
            ' Linker Teil
            p_rect = New Rectangle(CInt(m_randLinks), CInt(m_CursorY), CInt(p_width), CInt(p_YHeightDiff))
        End If

        ' Bereich selbst einfärben
        Me.Graphics.FillRectangle(m_brushGrau, p_rect)

        Return p_rect
    End Function
#End Region

#Region "WriteKeyValue(Single, String, Single, String, Single, Font, Boolean)"
    Private Sub WriteKeyValue(xPosition1 As Single, key As String, xPosition2 As Single, value As String, yPosition As Single, p_font As Font, newLine As Boolean)
        ' Key and value share yPosition, but the advance below is added to m_CursorY rather than
        ' to yPosition, so the two stay in step only when yPosition is m_CursorY.
        Me.Write(key, p_font, xPosition1, yPosition)
        Me.Write(value, p_font, xPosition2, yPosition)
        If newLine Then
            ' One line is the measured height of a single space in this font; with newLine False
            ' several pairs can share a row.
            m_CursorY = m_CursorY + Me.Graphics.MeasureString(" ", p_font).Height
        End If

    End Sub

#End Region

#Region "WriteKeyValue(Single, String, Single, String, Single, Font, Font, Boolean)"
    Private Sub WriteKeyValue(xPosition1 As Single, key As String, xPosition2 As Single, value As String, yPosition As Single, p_fontRegular As Font, p_fontBold As Font, newLine As Boolean)

        ' The key is bold and the value regular; the line advance uses the bold font's height.
        Me.Write(key, p_fontBold, xPosition1, yPosition)
        Me.Write(value, p_fontRegular, xPosition2, yPosition)
        If newLine Then
            m_CursorY = m_CursorY + Me.Graphics.MeasureString(" ", p_fontBold).Height
        End If

    End Sub

#End Region

#Region "ErrechneAbstaende()"
    Private Sub ErrechneAbstaende()
        Dim p_einzug As Single

        ' m_SummeX, m_posEnde and all four margins are constants independent of the page size;
        ' only the column edges and grid units below derive from getGesamtBreite.
        m_SummeX = 191

        Me.m_randRechts = 20
        Me.m_randLinks = 20
        m_randOben = 17
        m_randUnten = 30
        m_randSpaltenValueLinks = 30

        ' In the two-column split each column stops or starts 4 from the page centre, so a width
        ' of 210 gives 101 and 109.
        m_randSpalte1v2Rechts = Me.getGesamtBreite.Width / 2 - 4
        m_randSpalte2v2Links = Me.getGesamtBreite.Width / 2 + 4

        ' Three equal columns span the usable width. For width 210 the step is (210-20-20)/3 ≈
        ' 56.67, giving left edges 20, 76.67 and 133.33 and right edges 76.67, 133.33 and 190,
        ' computed back from the right margin.
        p_einzug = (Me.getGesamtBreite.Width - m_randRechts - m_randLinks) / 3
        m_randSpalte1v3Links = m_randLinks
        Me.m_randSpalte2v3Links = m_randSpalte1v3Links + p_einzug
        m_randSpalte3v3Links = m_randSpalte2v3Links + p_einzug
        Me.m_randSpalte3v3Rechts = Me.getGesamtBreite.Width - m_randRechts
        m_randSpalte2v3Rechts = Me.m_randSpalte3v3Rechts - p_einzug
        Me.m_randSpalte1v3Rechts = m_randSpalte2v3Rechts - p_einzug

        m_einzug_standard = 3
        m_einzug_mitte = (Me.getGesamtBreite.Width - m_randLinks - m_randRechts) / 2

        m_posEnde = 220

        ' Divides the usable area into a 15 by 13 grid; a 210 by 297 size gives units of about
        ' 11.33 and 250/13 ≈ 19.23.
        Me.m_einheitX = (Me.getGesamtBreite.Width - m_randRechts - m_randLinks) / 15
        Me.m_einheitY = (Me.getGesamtBreite.Height - Me.m_randOben - Me.m_randUnten) / 13
    End Sub
#End Region


    ' ###########################################################################################
    ' BEREICH: Zeichnung
    ' ###########################################################################################

#Region "ZeichneSicherung(Typ.Sicherungstyp, Boolean, Pen, Brush, Single, Single, Single, Single, Single, Single)"
    Private Sub ZeichneSicherung(p_TypDerSicherung As Sicherungstyp, p_QuerFormat As Boolean, p_Pen As Pen, p_Brush As Brush, _
        p_Xstart As Single, p_Xende As Single, P_Xsicherung As Single, p_Y As Single, p_Breite As Single, p_Hoehe As Single)

        Dim p_radiusX As Single
        Dim p_lampenHalbmesserX As Single
        Dim p_aufsetzHalbmesserX As Single
        Dim p_radiusY As Single
        Dim p_lampenHalbmesserY As Single
        Dim p_aufsetzHalbmesserY As Single

        ' p_QuerFormat chooses the orientation. When it is False every coordinate pair is swapped,
        ' so p_Y becomes the x position and the p_X values run downward, drawing the symbol
        ' rotated 90 degrees.
        Select Case p_TypDerSicherung
            Case Sicherungstyp.KEINESICHERUNG
                ' Leitungszuleitung
                If p_QuerFormat Then
                    Me.Graphics.DrawLine(p_Pen, p_Xstart, p_Y, p_Xende, p_Y)
                Else
                    Me.Graphics.DrawLine(p_Pen, p_Y, p_Xstart, p_Y, p_Xende)
                End If

            ' The lead runs straight through a rectangle centred on it, and one quarter of the
            ' rectangle is filled: the right quarter when horizontal, the top quarter when
            ' rotated. Horizontally, Breite 8 and Hoehe 4 give a box from P_Xsicherung to
            ' P_Xsicherung+8 with the fill from +6 to +8.
            Case Sicherungstyp.SCHMELZSICHERUNG
                If p_QuerFormat Then
                    Me.Graphics.DrawLine(p_Pen, p_Xstart, p_Y, p_Xende, p_Y)
                    ' Sicherung
                    Me.Graphics.DrawRectangle(p_Pen, P_Xsicherung, p_Y - p_Hoehe * 0.5F, p_Breite, p_Hoehe)
                    Me.Graphics.FillRectangle(p_Brush, P_Xsicherung + p_Breite * 0.75F, p_Y - p_Hoehe * 0.5F, p_Breite * 0.25F, p_Hoehe)
                Else
                    ' 90 Grad
                    Me.Graphics.DrawLine(p_Pen, p_Y, p_Xstart, p_Y, p_Xende)
                    ' Sicherung
                    Me.Graphics.DrawRectangle(p_Pen, p_Y - p_Hoehe * 0.5F, P_Xsicherung, p_Hoehe, p_Breite)
                    Me.Graphics.FillRectangle(p_Brush, p_Y - p_Hoehe * 0.5F, P_Xsicherung, p_Hoehe, p_Breite * 0.25F)
                End If

            Case Sicherungstyp.SICHERUNGSAUTOMAT
                If p_QuerFormat Then
                    ' The lead is broken between P_Xsicherung and P_Xsicherung+p_Breite, and
                    ' across that gap a slanted line rises by p_Hoehe/2.
                    Me.Graphics.DrawLine(p_Pen, p_Xstart, p_Y, P_Xsicherung, p_Y)
                    Me.Graphics.DrawLine(p_Pen, P_Xsicherung, p_Y, P_Xsicherung + p_Breite, p_Y - p_Hoehe / 2)
                    Me.Graphics.DrawLine(p_Pen, P_Xsicherung + p_Breite, p_Y, p_Xende, p_Y)

                    ' The sizes passed to ZeichneLampe shrink step by step: for p_Hoehe 4 the
                    ' radius is 2, then 0.9 and 0.36.
                    p_radiusX = p_Hoehe * 0.5
                    p_lampenHalbmesserX = p_radiusX * 0.45
                    p_aufsetzHalbmesserX = p_lampenHalbmesserX * 0.4

                    ' The point lies at 0.8 of the width and 0.1 of p_Hoehe below the top of the
                    ' slant. The angle equals atan(p_Breite/(p_Hoehe/2)) in degrees, so p_Breite 8
                    ' with p_Hoehe 4 gives atan(4) ≈ 75.96.
                    ZeichneLampe(p_radiusX, _
                                 New PointF(P_Xsicherung + 0.8 * p_Breite, p_Y - p_Hoehe / 2 + 0.2 * p_Hoehe / 2), _
                                 p_lampenHalbmesserX, p_aufsetzHalbmesserX, _
                                 -Math.Atan(-p_Breite / (p_Hoehe / 2)) * 180 / Math.PI, _
                                 New SolidBrush(Color.White), p_Pen, True, True, False)
                Else
                    ' 90 Grad
                    Me.Graphics.DrawLine(Pens.White, p_Y, P_Xsicherung, p_Y, P_Xsicherung + p_Breite)
                    ' After a white line is drawn over the gap, the rotated slant leans out by
                    ' p_Breite/4 instead of p_Hoehe/2, and the lamp radius uses p_Breite*0.3
                    ' rather than p_Hoehe*0.5.
                    Me.Graphics.DrawLine(p_Pen, p_Y, p_Xstart, p_Y, P_Xsicherung)
                    Me.Graphics.DrawLine(p_Pen, p_Y - p_Breite / 4, P_Xsicherung, p_Y, P_Xsicherung + p_Breite)
                    Me.Graphics.DrawLine(p_Pen, p_Y, P_Xsicherung + p_Breite, p_Y, p_Xende)

                    p_radiusY = p_Breite * 0.3
                    p_lampenHalbmesserY = p_radiusY * 0.45
                    p_aufsetzHalbmesserY = p_lampenHalbmesserY * 0.4

                    ' Here the angle is -atan(p_Breite/8/p_Hoehe); for p_Breite 8 and p_Hoehe 4
                    ' that is about -14.04 degrees.
                    ZeichneLampe(p_radiusY, _
                                 New PointF(p_Y + p_Breite / 8 - 0.8 * p_Breite / 2 + 0.5, P_Xsicherung + p_Hoehe - 0.8 * p_Hoehe + 1), _
                                 p_lampenHalbmesserY, p_aufsetzHalbmesserY, _
                                 -Math.Atan(p_Breite / 8 / p_Hoehe) * 180 / Math.PI, _
                                 New SolidBrush(Color.White), p_Pen, True, True, False)
                End If

            Case Else
                ' Any Sicherungstyp other than the three handled values raises
                ' NotImplementedException, so drawing a plan with another type stops here.
                Throw New NotImplementedException("the case is not implemented yet: " & p_TypDerSicherung.ToString)
        End Select

    End Sub
#End Region


End Class
End Namespace
