' Draws the parts of the AC connection plan pages through PrintEngine: a footer strip, horizontal
' conductor rows with slanted bundle marks at their ends, small N and PE markers, inverter symbols
' inside a dash-dot frame, and the vertical drops that join two-phase inverters onto the phase
' lines. The row helpers place each row at y = top margin plus row index times line spacing. Lines
' and markers only line up when callers pass them the same margin and spacing. The footer method
' prints at the bottom of the rectangle it is given and returns the space left above it. The page
' count method adds one page plus, for each counted inverter group, the pages needed at the
' configured maximum number of inverters per page.
Imports System.Drawing.Drawing2D
Imports Galnelio.Druck.PrintEngine
Imports Galnelio.Typ
Imports Galnelio.Artikel

Namespace Galnelio.PVscout
Partial Public Class PrintRangeACPlan
    Inherits Galnelio.PVscout.PrintRange


    ''' <summary>
    ''' Druckt die Fußleiste.
    ''' </summary>
    ''' <param name="p_rect">Die bisherige Druckposition des Druckbezirks (Seitenposition Drucker).</param>
    Private Function ACPlanDruckeFusszeile(ByVal p_rect As System.Drawing.RectangleF) As RectangleF
        Dim stringhoehe As Single
        Dim text As String
        Dim textgroesse As SizeF
        Dim rektangel As RectangleF

        ' The footer text comes from the engine's text lookup. Its measured height in
        ' m_fontArial6Regular decides how much is cut off the bottom of the page area.
        text = CStr(PrintEngine.getText(""))
        textgroesse = Me.Graphics.MeasureString(text, Me.m_fontArial6Regular)
        stringhoehe = textgroesse.Height
        ' The text rectangle sits flush with the bottom edge. For a page area with Y 20, Height
        ' 250 and a text height of 8, it spans y 262 to 270.
        rektangel = New RectangleF(p_rect.X, p_rect.Y + p_rect.Height - stringhoehe, p_rect.Width, stringhoehe)
        PrintEngine.doPrintText(text, Me.m_fontArial6Regular, rektangel, Galnelio.Druck.PrintEngine.Alignment.Left)
        ' The returned rectangle keeps the old top, and its height is the old
        ' height minus the footer height.
        Return New RectangleF(p_rect.X, p_rect.Y, p_rect.Width, p_rect.Height - stringhoehe)
    End Function

    ''' <summary>
    ''' Draws one conductor row at y = p_randOben + p_index * p_linenabstand. The main line runs
    ''' between insets of 7 + p_stringlaenge on the left and p_stringlaenge on the right, with a
    ''' bundle mark at each end. A stub of length p_linewidth starts at the right edge of the label
    ''' rectangle and ends in a third mark.
    ''' </summary>
    Private Sub zeichneLinien(ByVal p_pen As Pen, ByVal p_rect As RectangleF, ByVal p_beschriftungRect As RectangleF, ByVal p_stringlaenge As Single, ByVal p_randOben As Single, ByVal p_index As Integer, ByVal p_linenabstand As Single, ByVal p_linewidth As Single)
        Dim punkt As PointF

        ' With p_rect.X 10, Width 200 and p_stringlaenge 15, the line runs from x 32 to x 195.
        ' With p_randOben 50, index 2 and spacing 12, it sits at y 74.
        PrintEngine.doPrintLine(p_pen, p_rect.X + 7 + p_stringlaenge, p_randOben + p_index * p_linenabstand, p_rect.X + p_rect.Width - p_stringlaenge, p_randOben + p_index * p_linenabstand)
        punkt = New PointF(p_rect.X + 7 + p_stringlaenge, p_randOben + p_index * p_linenabstand)
        ' The mark gets a quarter of the row spacing as its height argument. The mark then spans
        ' half a spacing in total, so marks on neighbouring rows stay apart.
        Me.zeichneLeitungabkuerzung(punkt, p_linenabstand / 4)
        punkt = New PointF(p_rect.X + p_rect.Width - p_stringlaenge, p_randOben + p_index * p_linenabstand)
        Me.zeichneLeitungabkuerzung(punkt, p_linenabstand / 4)

        PrintEngine.doPrintLine(p_pen, p_beschriftungRect.X + p_beschriftungRect.Width, p_randOben + p_index * p_linenabstand, p_beschriftungRect.X + p_beschriftungRect.Width + p_linewidth, p_randOben + p_index * p_linenabstand)
        punkt = New PointF(p_beschriftungRect.X + p_beschriftungRect.Width + p_linewidth, p_randOben + p_index * p_linenabstand)
        Me.zeichneLeitungabkuerzung(punkt, p_linenabstand / 4)
    End Sub

    ''' <summary>
    ''' Draws the N marker on a row as a short stroke slanting up to the right across the row line,
    ''' with a 1 by 1 filled square near the stroke's upper end.
    ''' </summary>
    Private Sub zeichneNMarkierung(ByVal p_pen As Pen, ByVal p_brush As Brush, ByVal p_rect As RectangleF, ByVal p_stringlaenge As Single, ByVal p_abstandWr As Single, ByVal p_linenabstand As Single, ByVal p_randOben As Single, ByVal p_index As Integer)
        Dim xPos As Single = 0

        ' The x position is p_stringlaenge past the left edge plus one 25th of the right edge
        ' minus p_stringlaenge. For X 10, Width 200 and p_stringlaenge 15, that is 10 + 15 + 195 /
        ' 25 = 32.8.
        xPos = p_rect.X + p_stringlaenge + ((p_rect.X + p_rect.Width - p_stringlaenge) / 25)

        ' The stroke goes from one third of a spacing below the row to one third above it, and it
        ' is 1 unit wide horizontally.
        PrintEngine.doPrintLine(p_pen, xPos - 0.5, p_randOben + p_index * p_linenabstand + p_linenabstand / 3, xPos + 0.5, p_randOben + p_index * p_linenabstand - p_linenabstand / 3)

        ' The square's left edge is at xPos and its top is half a unit above the stroke's upper
        ' end, so it overlaps the top of the stroke.
        PrintEngine.doPrintRectangle(p_brush, xPos, p_randOben + p_index * p_linenabstand - 0.5 - (p_linenabstand / 3), 1, 1)

    End Sub

    ''' <summary>
    ''' Draws the PE marker at the same x as the N marker, using the same slanted stroke. Instead of
    ''' a square, it is topped by a horizontal bar one third of a spacing wide, centred on the
    ''' stroke's upper end.
    ''' </summary>
    Private Sub zeichnePEmarkierung(ByVal p_pen As Pen, ByVal p_rect As RectangleF, ByVal p_stringlaenge As Single, ByVal p_abstandWr As Single, ByVal p_linenabstand As Single, ByVal p_randOben As Single, ByVal p_index As Integer)

        Dim xPos As Single = 0

        xPos = p_rect.X + p_stringlaenge + ((p_rect.X + p_rect.Width - p_stringlaenge) / 25)

        PrintEngine.doPrintLine(p_pen, xPos - 0.5, p_randOben + p_index * p_linenabstand + p_linenabstand / 3, xPos + 0.5, p_randOben + p_index * p_linenabstand - p_linenabstand / 3)
        PrintEngine.doPrintLine(p_pen, xPos + 0.5 - p_linenabstand / 6, p_randOben + p_index * p_linenabstand - p_linenabstand / 3, xPos + 0.5 + p_linenabstand / 6, p_randOben + p_index * p_linenabstand - p_linenabstand / 3)

    End Sub

    ''' <summary>
    ''' Zeichnet das Leitungsbündel an den Schnittstellen.
    ''' </summary>
    ''' <param name="p_pts">Der Punkt p_pts stellt den Mittelpunkt des Punktnetzes dar (z.B. Die Spannungsquelle, der Wechselrichter).</param>
    ''' <param name="p_height">Gibt den Abstand zwischen den einzelnen Linien. Hierdurch ist auch die Breite des Punktenetzes gegeben.</param>
    Private Sub zeichneLeitungabkuerzung(ByVal p_pts As PointF, ByVal p_height As Single)
        ' Five points give a zig-zag through the centre point. It runs from p_height above, half a
        ' step up-left, the centre, half a step down-right, to p_height below, so the mark is 2 *
        ' p_height tall.
        Dim punkte As PointF() = New PointF(4) {}

        punkte(0) = New PointF(p_pts.X, p_pts.Y - p_height)
        punkte(1) = New PointF(p_pts.X - (p_height / 2), p_pts.Y - (p_height / 2))
        punkte(2) = New PointF(p_pts.X, p_pts.Y)
        punkte(3) = New PointF(p_pts.X + (p_height / 2), p_pts.Y + (p_height / 2))
        punkte(4) = New PointF(p_pts.X, p_pts.Y + p_height)
        ' The mark always uses m_Druck_ACAnschlussplan_Pen, whatever pen the caller drew the row
        ' line with.
        PrintEngine.DrawLines(Me.m_Druck_ACAnschlussplan_Pen, punkte)
    End Sub

    ''' <summary>
    ''' Erstellt eine Seite des AC-Anschlussplans.
    ''' </summary>
    ''' <param name="p_rect">Bezirk der Druckseite.</param>
    Private Sub druckeACAnschlussplan(ByVal p_rect As RectangleF)
        Me.druckeACAnschlussplanSeite(p_rect)
    End Sub

    ''' <summary>
    ''' Ermittelt die Anzahl Seiten des AC-Anschlussplans.
    ''' </summary>
    ''' <returns>Anzahl Seiten als Integer.</returns>
    Public Function getACAnschlussplanGesamtSeitenAnz() As Integer

        ' The count starts at 1, so it is 1 when AC plan printing is off or the group list is
        ' Nothing.
        Dim seitenAnzahl As Integer = 1
        If Me.m_MustPrint_AuslegungACPlan Then
            If Me.m_Projekt.WechselrichterGruppenListe IsNot Nothing Then
                ' GetUpperBound(0) > 0 needs at least two entries. A Nothing, empty or
                ' single-entry array takes the Else branch.
                If Me.m_Projekt.WechselrichterGruppenListe.AnzZweiphasigeWRGruppen IsNot Nothing AndAlso Me.m_Projekt.WechselrichterGruppenListe.AnzZweiphasigeWRGruppen.GetUpperBound(0) > 0 Then
                    For Each gruppe As Integer In CType(Me.m_Projekt.WechselrichterGruppenListe.AnzZweiphasigeWRGruppen, Integer())
                        ' Each listed group adds the ceiling of its inverter count divided by the
                        ' per-page maximum. With a maximum of 3, a group of 7 adds 3 pages, a
                        ' group of 6 adds 2 and an empty group adds none.
                        seitenAnzahl += CInt(Math.Ceiling(CDec(Me.m_Projekt.WechselrichterGruppenListe.getAnzahlWechselrichter(gruppe) / Me.m_maximaleAnzahlWRAufEinerSeite)))
                    Next
                Else
                    ' Only one count is made here, with group argument -1. For example, 4
                    ' inverters at a maximum of 4 per page gives a total of 2.
                    seitenAnzahl += CInt(Math.Ceiling(CDec(Me.m_Projekt.WechselrichterGruppenListe.getAnzahlWechselrichter(-1) / Me.m_maximaleAnzahlWRAufEinerSeite)))
                End If
            End If
        End If

        Return seitenAnzahl

    End Function

    ''' <summary>
    ''' Zeichnet ein Wechselrichtersymbol für den AC-Schaltplan.
    ''' </summary>
    ''' <param name="p_x_pos">Der Startpunkt (x-Koordinate) des Wechselrichtersymbols.</param>
    ''' <param name="p_y_pos">Der Startpunkt (y-Koordinate) des Wechselrichtersymbols.</param>
    ''' <param name="p_wr_breite">Die Höhe und Breite des Wechselrichtersymbols.</param>
    ''' <param name="p_ist_dreiPhasig">Bestimmt, ob das erstellte Wechselrichtersymbol dreiphasig ist.</param>
    ''' <param name="p_font">Die zu verwendende Schriftart.</param>
    ''' <param name="p_wrNr">Bestimmt den Index des Wechselrichters. Dient zur Beschriftung des Schaltplansymbols.</param>
    Private Sub ZeichneWechselrichterFuerACSchaltplan(ByVal p_x_pos As Single, ByVal p_y_pos As Single, ByVal p_wr_breite As Single, ByVal p_ist_dreiPhasig As Boolean, ByVal p_font As Font, ByVal p_wrNr As Integer)
        Dim schwarzerPinsel As Brush
        Dim gestrichelterStift As Pen
        Dim schwarzerStift As Pen
        Dim wr_Rect As RectangleF
        Dim wr_outerRect As RectangleF
        Dim stringFormat As StringFormat
        Dim text As String
        Dim textHeight As Single
        Dim wrNummerText As String
        Dim textWidth As Single
        Dim stringPVOutputSize As SizeF
        '=========================================================================================================================

        schwarzerPinsel = New SolidBrush(Color.Black)

        ' This thin black pen draws the box outline and the diagonal.
        schwarzerStift = New Pen(Color.Black, 0.25)

        ' The symbol is a square of side p_wr_breite with its top-left corner at the given
        ' position. It is filled white first, so anything drawn earlier beneath it is covered
        ' before the outline goes on.
        wr_Rect = New RectangleF(p_x_pos, p_y_pos, p_wr_breite, p_wr_breite)
        PrintEngine.doPrintRectangle(Brushes.White, wr_Rect)
        PrintEngine.doPrintRectangle(schwarzerStift, wr_Rect.X, wr_Rect.Y, wr_Rect.Width, wr_Rect.Height)

        stringFormat = New StringFormat

        stringPVOutputSize = PrintEngine.MeasureString("PV Output 0", p_font)
        textWidth = stringPVOutputSize.Width
        stringPVOutputSize = PrintEngine.MeasureString("PV Output 0", p_font)
        textHeight = stringPVOutputSize.Height

        ' The diagonal runs from top-left to bottom-right. The AC mark and the output label are
        ' placed in the two corners on either side of it.
        PrintEngine.doPrintLine(schwarzerStift, wr_Rect.X, wr_Rect.Y, wr_Rect.X + wr_Rect.Width, wr_Rect.Y + wr_Rect.Height)
        '=========================================================================================================================

        text = "~"
        ' A three-phase inverter shows "3~" and any other inverter shows "~".
        If p_ist_dreiPhasig Then
            text = "3" & text
        End If

        ' Far and Near alignment put the AC mark in the top-right corner of the box.
        stringFormat.Alignment = StringAlignment.Far
        stringFormat.LineAlignment = StringAlignment.Near
        PrintEngine.doPrintText(text, p_font, schwarzerPinsel, wr_Rect, stringFormat)

        ' The textHeight from this measurement sets the frame margins and the height of the number
        ' row under the box.
        stringPVOutputSize = PrintEngine.MeasureString("PV Output", p_font)
        textWidth = stringPVOutputSize.Width
        stringPVOutputSize = PrintEngine.MeasureString("PV Output", p_font)
        textHeight = stringPVOutputSize.Height

        ' Near and Far alignment put the label in the bottom-left corner of the box.
        stringFormat.Alignment = StringAlignment.Near
        stringFormat.LineAlignment = StringAlignment.Far
        PrintEngine.doPrintText("PV Output", p_font, schwarzerPinsel, wr_Rect, stringFormat)
        '=========================================================================================================================

        wr_outerRect = New RectangleF(wr_Rect.X - textHeight, wr_Rect.Y - textHeight, wr_Rect.Width + (2 * textHeight), wr_Rect.Height + (3 * textHeight))

        ' A separate dash-dot pen is used so that only the outer frame is dashed.
        gestrichelterStift = New Pen(Color.Black, 0.25)
        gestrichelterStift.DashStyle = Drawing2D.DashStyle.DashDot
        gestrichelterStift.DashOffset = 10

        stringFormat.Alignment = StringAlignment.Near
        stringFormat.LineAlignment = StringAlignment.Far
        ' The frame extends one text height beyond the box on the left, top and right, and two
        ' below it. For a box at (100,50) with side 40 and text height 5, the frame is at (95,45)
        ' with width 50 and height 55.
        PrintEngine.doPrintRectangle(gestrichelterStift, wr_outerRect.X, wr_outerRect.Y, wr_outerRect.Width, wr_outerRect.Height)
        ' The caption goes into a fixed 25 by 10 integer rectangle at the frame's left edge, with
        ' its bottom one text height below the frame; CInt rounds the coordinates. Adding 1 turns
        ' index 0 into number 1.
        PrintEngine.doPrintText(PrintEngine.getText("") & "" & CStr(p_wrNr + 1) & "", p_font, New Rectangle(CInt(wr_outerRect.X), CInt(wr_outerRect.Y + wr_outerRect.Height + textHeight - 10), 25, 10), stringFormat)
        '=========================================================================================================================

        stringFormat.Alignment = StringAlignment.Center
        stringFormat.LineAlignment = StringAlignment.Center

        wrNummerText = CStr(PrintEngine.getText("") & (p_wrNr + 1))
        ' The numbered label is centred in a row one text height tall directly under the box,
        ' inside the frame's bottom margin.
        PrintEngine.doPrintText(wrNummerText, p_font, schwarzerPinsel, New RectangleF(p_x_pos, p_y_pos + p_wr_breite, p_wr_breite, textHeight), stringFormat)

        p_wrNr = p_wrNr + 1

        ' The brush, both pens and the StringFormat are created on every call and released here.
        ' The shared Brushes.White is not disposed.
        schwarzerPinsel.Dispose()
        schwarzerStift.Dispose()
        gestrichelterStift.Dispose()
        stringFormat.Dispose()

    End Sub

    ''' <summary>
    ''' Verbindet die zweiphasigen Wechselrichter zu dem dreiphasigen Wechselrichter.
    ''' </summary>
    ''' <param name="p_x_pos_wr">Der Startpunkt (x-Koordinate) des Wechselrichtersymbols.</param>
    ''' <param name="p_y_pos_wr">Der Startpunkt (y-Koordinate) des Wechselrichtersymbols.</param>
    ''' <param name="p_wr_seite">Die Höhe und Breite des Wechselrichtersymbols (3-Phasig).</param>
    ''' <param name="p_y_pos_phaseL">Der Startpunkt (y-Koordinate) der 3-phasigen Linie.</param>
    ''' <param name="p_y_pos_phaseL1">Der Startpunkt (y-Koordinate) der 1-phasigen Linie.</param>
    ''' <param name="p_y_pos_phaseL2">Der Startpunkt (y-Koordinate) der 2-phasigen Linie.</param>
    ''' <param name="p_linienabstand">Bestimmt den Abstand der Linien untereinander.</param>
    Private Sub VerbindeWechselrichterZweiphasigFuerACSchaltplan(ByVal p_x_pos_wr As Single, ByVal p_y_pos_wr As Single, ByVal p_wr_seite As Single, ByVal p_y_pos_phaseL As Single, ByVal p_y_pos_phaseL1 As Single, ByVal p_y_pos_phaseL2 As Single, ByVal p_linienabstand As Single, ByVal p_abstanderstelinievonrand As Single, ByVal p_durchmesserpunkte As Single)

        Dim schwarzerPinsel As Brush
        Dim schwarzerStift As Pen
        '=========================================================================================================================
        Dim u_abstand As Single
        Dim y_pos_wr As Single
        Dim yPosDerLinie As Single
        Dim i As Integer
        Dim x_pos_start_phaseL1 As Single
        Dim runenbreite As Single
        Dim center As PointF
        Dim menge As Single
        '=========================================================================================================================

        schwarzerStift = New Pen(Color.Black, 0.25)

        schwarzerPinsel = New SolidBrush(Color.Black)


        '=========================================================================================================================

        x_pos_start_phaseL1 = p_x_pos_wr + p_abstanderstelinievonrand

        ' u_abstand is the box width minus the inset on both sides, and the drops sit at quarter
        ' steps across it. For box x 100, side 40 and inset 4, the start is 104 and the steps are
        ' 8 apart.
        u_abstand = p_wr_seite - (p_abstanderstelinievonrand * 2)


        y_pos_wr = p_x_pos_wr

        yPosDerLinie = 0

        ' There are five slots across the box. Slot 0 drops to p_y_pos_phaseL1, slot 1 to
        ' p_y_pos_phaseL2, slot 2 is skipped, and slots 3 and 4 go to p_y_pos_phaseL plus 3 and 4
        ' spacings.
        For i = 0 To 4

            If i = 0 Then
                yPosDerLinie = p_y_pos_phaseL1
            ElseIf i = 1 Then
                yPosDerLinie = p_y_pos_phaseL2
            ElseIf i = 2 Then
                Continue For
            Else
                yPosDerLinie = p_y_pos_phaseL + i * p_linienabstand
            End If

            center = New PointF(x_pos_start_phaseL1 + (i * u_abstand / 4), yPosDerLinie)
            ' Each drop is vertical, from p_y_pos_wr at the slot's x down to the target line. A
            ' filled square of side p_durchmesserpunkte is centred on the junction.
            PrintEngine.doPrintLine(schwarzerStift, center.X, p_y_pos_wr, x_pos_start_phaseL1 + (i * u_abstand / 4), center.Y)
            PrintEngine.doPrintRectangle(schwarzerPinsel, center.X - p_durchmesserpunkte / 2, center.Y - p_durchmesserpunkte / 2, p_durchmesserpunkte, p_durchmesserpunkte)

            ' Slot 3 runs before slot 4, so the midpoint stored here is the marker height slot 4
            ' reuses. For example, a p_y_pos_wr of 90 and a junction at 150 give 120.
            If i = 3 Then
                y_pos_wr = center.Y + ((p_y_pos_wr - center.Y) / 2)
                ' Slot 3 gets the same stroke and 1 by 1 square as the N marker, but at mid-height
                ' on the drop.
                PrintEngine.doPrintLine(schwarzerStift, x_pos_start_phaseL1 + (i * u_abstand / 4) - p_linienabstand / 3, y_pos_wr + p_linienabstand / 3, x_pos_start_phaseL1 + (i * u_abstand / 4) + p_linienabstand / 3, y_pos_wr - p_linienabstand / 3)
                PrintEngine.doPrintRectangle(schwarzerPinsel, x_pos_start_phaseL1 + (i * u_abstand / 4) + p_linienabstand / 3 - 0.5, y_pos_wr - p_linienabstand / 3 - 0.5, 1, 1)
            ElseIf i = 4 Then
                ' Slot 4 gets the same slanted stroke as slot 3, at the same height.
                menge = p_linienabstand / 3
                'runen zeichnen
                PrintEngine.doPrintLine(schwarzerStift, x_pos_start_phaseL1 + (i * u_abstand / 4) - menge, y_pos_wr + menge, x_pos_start_phaseL1 + (i * u_abstand / 4) + menge, y_pos_wr - menge)
                runenbreite = p_linienabstand / 4
                ' A vertical bar a quarter spacing long, plus half the pen width, on each side of
                ' the stroke's upper end, completes the slot 4 mark.
                PrintEngine.doPrintLine(schwarzerStift, x_pos_start_phaseL1 + (i * u_abstand / 4) + menge, y_pos_wr - menge + runenbreite + (schwarzerStift.Width / 2), x_pos_start_phaseL1 + (i * u_abstand / 4) + menge, y_pos_wr - menge - runenbreite - (schwarzerStift.Width / 2))
            End If

        Next

        schwarzerStift.Dispose()
        schwarzerPinsel.Dispose()

    End Sub

End Class
End Namespace
