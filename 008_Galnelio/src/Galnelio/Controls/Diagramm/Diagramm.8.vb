' Renders the whole chart into an off-screen bitmap and installs it as the control's background
' image. DoPaint first measures the title, axis value labels and axis titles to reserve margins,
' then derives the plot frame, the origin and pixel-per-unit scale factors from those margins and
' the axis ranges. It then draws the data series, masks the area above the plot, and draws the
' title, grid, tick labels, axes, zero lines and legend in that order, so later items paint over
' earlier ones. Series data and per-series options are read through reflection on the control's
' own properties. At the end the frame, origin and factors are stored in member fields, so code
' that maps between data and pixel coordinates sees the values of the last completed pass.
Option Strict On

Imports System.Drawing
Imports System.Windows.Forms

Namespace Galnelio.Controls.Diagramm
Partial Public Class Diagramm
    Inherits System.Windows.Forms.UserControl
    Implements Language.IControlMultiLanguage

    ''' <summary>
    ''' Fehlerstatus is reset to OK at the start and overwritten by each later problem found, so
    ''' after a pass it holds only the last one detected; runtime errors go to the Catch block
    ''' instead.
    ''' </summary>
    Public Sub DoPaint()
        ' While Initialisation is set nothing is drawn, and the previous background image and
        ' stored layout fields stay as they were.
        If Initialisation Then Exit Sub
        Me.Fehlerstatus = Errors.OK
        Dim gr As Graphics = Nothing
        Try
            ' The Bitmap constructor throws for a zero dimension, so a zero height or width ends
            ' the pass before allocation.
            If Me.Height = 0 OrElse Me.Width = 0 Then Exit Sub
            ' The bitmap matches the control's current size and is installed with centered layout
            ' at the end.
            Dim bmp As New Bitmap(Me.Width, Me.Height)
            gr = Graphics.FromImage(bmp)
            gr.Clear(Me.BackColor)

            Dim groesse, groesseMax As SizeF

            '---- Datenreihen und Legende
            Dim reihen As Integer() = CType(Me.ErmittleDatenreihen(4), Integer())
            Dim legendenGroesse As SizeF = SizeF.Empty
            If Me.LegendeAnzeigen Then
                ' The legend size is only handed to zeichneLegende at the end; it does not change
                ' the plot frame computed here.
                legendenGroesse = Me.BerechneLegendenGroesse(reihen)
            End If

            '---- Höhe des Titels
            Dim titelHoehe As Integer = 0
            If Me.TitelAnzeigen Then
                Dim groesseTitel As SizeF = gr.MeasureString(Me.Titel, Me.TitelFont)
                ' TextAbstand is added below the title, and titelHoehe is later subtracted from
                ' the usable plot height.
                titelHoehe = CInt(Math.Ceiling(groesseTitel.Height)) + Me.TextAbstand
            End If

            '---- X-Achse: Höhe der Werte und des Titels
            groesse = gr.MeasureString(Me.XMax.ToString(Me.XFormat), Me.WerteFont)
            Dim xWerteHoehe As Integer = CInt(Math.Ceiling(groesse.Height))
            groesse = gr.MeasureString(Me.XAchsenTitel, Me.AchsenTitelFont)
            Dim xTitelHoehe As Integer = CInt(Math.Ceiling(groesse.Height))
            ' Height of the band under the plot, e.g. value row 13 plus title row 15 plus two
            ' spacings of 4 gives 36 pixels.
            Dim xAchsenHoehe As Integer = xWerteHoehe + xTitelHoehe + 2 * Me.TextAbstand

            '---- Y1-Achse: Breite der Werte und des Titels
            Dim y1Breite As Integer = 0
            Dim y1WerteBreite As Integer = 0
            Dim y1TitelHoehe As Integer = 0
            ' The left band is reserved only when at least one series uses Y1; otherwise y1Breite
            ' stays 0 and the plot starts at Rand.
            If Me.AnzahlDatenreihenY1 > 0 Then
                groesse = gr.MeasureString(Me.Y1Min.ToString(Me.Y1Format), Me.WerteFont)
                groesseMax = gr.MeasureString(Me.Y1Max.ToString(Me.Y1Format), Me.WerteFont)
                ' The wider of the Min and Max labels sets the column width, e.g. "-100" can be
                ' wider than "50".
                y1WerteBreite = CInt(Math.Max(Math.Ceiling(groesse.Width), Math.Ceiling(groesseMax.Width)))
                groesse = gr.MeasureString(Me.Y1AchsenTitel, Me.AchsenTitelFont)
                ' The axis title is drawn rotated, so its text height becomes a width on the left.
                y1TitelHoehe = CInt(Math.Ceiling(groesse.Height))
                y1Breite = y1WerteBreite + y1TitelHoehe + 2 * Me.TextAbstand
            End If

            '---- Y2-Achse: Breite der Werte und des Titels
            Dim y2Breite As Integer = 0
            Dim y2WerteBreite As Integer = 0
            Dim y2TitelHoehe As Integer = 0
            ' Mirror of the Y1 block for the right-hand band.
            If Me.AnzahlDatenreihenY2 > 0 Then
                groesse = gr.MeasureString(Me.Y2Min.ToString(Me.Y2Format), Me.WerteFont)
                groesseMax = gr.MeasureString(Me.Y2Max.ToString(Me.Y2Format), Me.WerteFont)
                y2WerteBreite = CInt(Math.Max(Math.Ceiling(groesse.Width), Math.Ceiling(groesseMax.Width)))
                groesse = gr.MeasureString(Me.Y2AchsenTitel, Me.AchsenTitelFont)
                y2TitelHoehe = CInt(Math.Ceiling(groesse.Height))
                y2Breite = y2WerteBreite + y2TitelHoehe + 2 * Me.TextAbstand
            End If

            '---- Breite der X-Zellen
            Dim anzXZellen As Integer = Me.AnzahlXZellen
            Dim xZellenBreiteWerte As Integer = 0
            If anzXZellen <> 0 Then
                ' Fix truncates toward zero, e.g. width 600, y1Breite 60, y2Breite 0, Rand 10 over
                ' 10 cells gives (600-60-0-20)/10 = 52.
                xZellenBreiteWerte = CInt(Fix((Me.DiagrammBreite - y1Breite - y2Breite - 2 * Me.Rand) / anzXZellen))
            End If

            '---- Diagrammrahmen und Ursprung
            Dim xLinks As Integer = Me.Rand + y1Breite
            Dim yUnten As Integer = CInt(Me.DiagrammHoehe - Me.Rand - xAchsenHoehe)
            Dim xBereich As Decimal = Me.XMax - Me.XMin
            Dim nutzBreite As Decimal = Me.DiagrammBreite - 2 * Me.Rand
            If Me.AnzahlDatenreihenY1 > 0 Then
                nutzBreite = nutzBreite - y1Breite
            End If
            If Me.AnzahlDatenreihenY2 > 0 Then
                nutzBreite = nutzBreite - y2Breite
            End If
            Dim negXSchritte As Integer
            If xBereich = 0 Then
                negXSchritte = 0
            Else
                ' Number of grid steps left of the origin; e.g. XMin -20, XMax 80, 10 steps gives
                ' -20/100*10 = -2, so 2 negative and 8 positive steps. Int floors, so XMin -25
                ' gives -2.5, then -3, then 3 steps.
                negXSchritte = CInt(Math.Abs(Int(Me.XMin / xBereich * Me.XSchritte)))
            End If
            Dim posXSchritte As Integer = Me.XSchritte - negXSchritte
            ' XSchritte must not be zero; the Decimal division would throw and end the pass in the
            ' Catch block.
            Dim xZellenBreite As Integer = CInt(Fix(nutzBreite / Me.XSchritte))
            ' With 2 negative steps of 52 pixels the origin lies 104 pixels right of the left
            ' frame edge.
            Dim ursprungX As Integer = xLinks + negXSchritte * xZellenBreite
            Dim xRechts As Integer = xLinks + Me.XSchritte * xZellenBreite
            If anzXZellen <> 0 Then
                ' When AnzahlXZellen is set, the right edge is limited to the span of those cells
                ' measured from the origin.
                xRechts = Math.Min(xRechts, ursprungX + anzXZellen * xZellenBreiteWerte)
            End If

            Dim y1Bereich As Decimal = Me.Y1Max - Me.Y1Min
            Dim negYSchritte As Integer
            If y1Bereich = 0 Then
                negYSchritte = 0
            Else
                ' Same floor-based split for Y1; Y2 has no split of its own and shares this
                ' origin.
                negYSchritte = CInt(Math.Abs(Int(Me.Y1Min / y1Bereich * Me.Y1Schritte)))
            End If
            Dim posYSchritte As Integer = Me.Y1Schritte - negYSchritte
            Dim nutzHoehe As Decimal = Me.DiagrammHoehe - 2 * Me.Rand - xAchsenHoehe - titelHoehe
            Dim yZellenHoehe As Integer = CInt(Fix(nutzHoehe / Me.Y1Schritte))
            ' Screen Y grows downward, so the origin sits negYSchritte cells above the bottom edge
            ' and yOben is the top of the frame.
            Dim ursprungY As Integer = yUnten - negYSchritte * yZellenHoehe
            Dim yOben As Integer = yUnten - Me.Y1Schritte * yZellenHoehe

            '---- Skalierungsfaktoren
            Dim faktorX As Decimal = 0
            If xBereich <> 0 Then
                ' Pixels per X unit over the possibly shortened frame, e.g. 520 pixels over a
                ' range of 100 gives 5.2.
                faktorX = Math.Abs((xRechts - xLinks) / xBereich)
            End If
            Dim faktorY1 As Decimal = 0
            If y1Bereich <> 0 Then
                ' yOben is smaller than yUnten, so the difference is negative and Abs makes the
                ' factor positive; both Y factors spread their range over the same pixel height.
                faktorY1 = Math.Abs((yOben - yUnten) / y1Bereich)
            End If
            Dim y2Bereich As Decimal = Me.Y2Max - Me.Y2Min
            Dim faktorY2 As Decimal = 0
            If y2Bereich <> 0 Then
                faktorY2 = Math.Abs((yOben - yUnten) / y2Bereich)
            End If

            '---- Datenreihen zeichnen
            Dim faktorY As Decimal
            ' Five series are drawn in the order given by reihen, so later ones paint over earlier
            ' ones.
            For reihe As Integer = 0 To 4
                For Each prop As System.Reflection.PropertyInfo In Me.GetType().GetProperties()
                    If prop.Name = "" & (reihen(reihe) + 1).ToString() & "" Then
                        ' A property that is not a PointF array, or an empty one, is skipped.
                        Dim punkte As PointF() = TryCast(prop.GetValue(Me, Nothing), PointF())
                        If punkte IsNot Nothing AndAlso punkte.Length > 0 Then
                            ' An axis value of 0 selects the Y1 factor and 1 the Y2 factor; any
                            ' other value keeps the factor from the previous series, or 0 before
                            ' the first.
                            Select Case CInt(m_DatenpunktenreihenZuWelcherYAchse(reihen(reihe)))
                                Case 0
                                    faktorY = faktorY1
                                Case 1
                                    faktorY = faktorY2
                            End Select
                            ' Each step draws the segment from point i-1 to point i, so a series
                            ' with one point draws nothing.
                            For i As Integer = 1 To punkte.Length - 1
                                ' The per-series options are read again by reflection for every
                                ' segment, using a property name built from the series index plus
                                ' one.
                                If CBool(Me.GetType().GetProperty("" & (reihen(reihe) + 1).ToString() & "").GetValue(Me, Nothing)) Then
                                    zeichneFlaechen(gr, reihen(reihe), punkte, i, ursprungX, ursprungY, faktorX, faktorY)
                                End If
                                If Not CBool(Me.GetType().GetProperty("" & (reihen(reihe) + 1).ToString() & "").GetValue(Me, Nothing)) Then
                                    Using linienStift As New Pen(CType(Me.GetType().GetProperty("" & (reihen(reihe) + 1).ToString() & "").GetValue(Me, Nothing), Color))
                                        ' Data maps to pixels as x = ursprungX + X*faktorX and y =
                                        ' ursprungY - Y*faktorY; e.g. X=10 with factor 5.2 lands
                                        ' 52 pixels right of the origin, and Y is subtracted
                                        ' because screen Y grows downward.
                                        gr.DrawLine(linienStift, _
                                            ursprungX + punkte(i - 1).X * CSng(faktorX), ursprungY - punkte(i - 1).Y * CSng(faktorY), _
                                            ursprungX + punkte(i).X * CSng(faktorX), ursprungY - punkte(i).Y * CSng(faktorY))
                                    End Using
                                End If
                                If CInt(Me.GetType().GetProperty("" & (reihen(reihe) + 1).ToString() & "").GetValue(Me, Nothing)) <> 0 Then
                                    zeichneMarker(gr, reihen(reihe), punkte, i, ursprungX, ursprungY, faktorX, faktorY)
                                End If
                                If CInt(Me.GetType().GetProperty("" & (reihen(reihe) + 1).ToString() & "").GetValue(Me, Nothing)) = 0 And _
                                   CBool(Me.GetType().GetProperty("" & (reihen(reihe) + 1).ToString() & "").GetValue(Me, Nothing)) Then
                                    ' The status is set, but drawing continues.
                                    Me.Fehlerstatus = Errors.MarkerNotDrawn
                                End If
                                If CBool(Me.GetType().GetProperty("" & (reihen(reihe) + 1).ToString() & "").GetValue(Me, Nothing)) Then
                                    zeichneStuetzstellenLinien(gr, reihen(reihe), punkte, i, ursprungX, ursprungY, faktorX, faktorY)
                                End If
                            Next
                        End If
                    End If
                Next
            Next

            ' Repaints everything above the frame top with the background colour, hiding series
            ' parts drawn above yOben; it must run after the series and before the title.
            Using hintergrundPinsel As New SolidBrush(Me.BackColor)
                gr.FillRectangle(hintergrundPinsel, 0, 0, Me.Width, yOben)
            End Using

            '---- Titel
            If Me.TitelAnzeigen Then
                Dim sfTitel As New StringFormat
                sfTitel.Alignment = StringAlignment.Center
                sfTitel.LineAlignment = StringAlignment.Near
                Using titelPinsel As New SolidBrush(Me.TitelFarbe)
                    ' The title box starts at Rand, spans the full chart width and is as tall as
                    ' the measured title plus spacing.
                    Me.ZeichneText(gr, Me.Titel, Me.TitelFont, titelPinsel, New Rectangle(0, Me.Rand, CInt(Me.DiagrammBreite), titelHoehe), sfTitel)
                End Using
            End If

            '---- Die X-Achse beschreiben
            Dim wertePinsel As New SolidBrush(Me.WerteFarbe)
            Dim sfX As New StringFormat
            sfX.Alignment = StringAlignment.Center
            sfX.LineAlignment = StringAlignment.Far
            ' Vertical grid lines run from the origin outward in both directions; j = 0 in both
            ' loops is the line through the origin.
            If Me.GitterAnzeigen AndAlso Me.XSchritte > 0 Then
                Dim gitterStift As New Pen(Me.GitterFarbe, Me.GitterBreite)
                gitterStift.DashStyle = Me.GitterStil
                For j As Integer = 0 To negXSchritte - 1
                    gr.DrawLine(gitterStift, ursprungX - j * xZellenBreite, yUnten, ursprungX - j * xZellenBreite, yOben)
                Next
                For j As Integer = 0 To posXSchritte - 1
                    gr.DrawLine(gitterStift, ursprungX + j * xZellenBreite, yUnten, ursprungX + j * xZellenBreite, yOben)
                Next
                gitterStift.Dispose()
            End If
            ' NullwertBeschriften decides whether the origin label (j = 0) is printed; the
            ' negative side runs up to negXSchritte inclusive, the positive side to posXSchritte -
            ' 1.
            For j As Integer = CInt(IIf(Me.NullwertBeschriften, 0, 1)) To negXSchritte
                ' Labels are multiples of the step size counted from zero, e.g. range 100 over 10
                ' steps gives -10, -20 on this side.
                Dim wert As Decimal = -j * (Me.XMax - Me.XMin) / Me.XSchritte
                Dim beschriftung As String = wert.ToString(Me.XFormat)
                ' Each label box is one cell wide and centred under its grid line, so its left
                ' edge is half a cell left of the line.
                Dim rect As New Rectangle(CInt(ursprungX - xZellenBreite / 2 - j * xZellenBreite), yUnten + Me.TextAbstand, xZellenBreite, xWerteHoehe)
                Dim textGroesse As SizeF = gr.MeasureString(beschriftung, Me.WerteFont)
                ' An oversized label only sets the status; it is still drawn, clipped to its box.
                If textGroesse.Width > rect.Width Or gr.MeasureString(beschriftung, Me.WerteFont).Height > rect.Height Then
                    Me.Fehlerstatus = Errors.TextZuGrossFuerRechteck_WerteXAchse
                End If
                gr.DrawString(beschriftung, Me.WerteFont, wertePinsel, rect, sfX)
            Next
            For j As Integer = CInt(IIf(Me.NullwertBeschriften, 0, 1)) To posXSchritte - 1
                Dim wert As Decimal = (Me.XMax - Me.XMin) / Me.XSchritte * j
                Dim beschriftung As String = wert.ToString(Me.XFormat)
                Dim rect As New Rectangle(CInt(ursprungX - xZellenBreite / 2 + j * xZellenBreite), yUnten + Me.TextAbstand, xZellenBreite, xWerteHoehe)
                Dim textGroesse As SizeF = gr.MeasureString(beschriftung, Me.WerteFont)
                If textGroesse.Width > rect.Width Or gr.MeasureString(beschriftung, Me.WerteFont).Height > rect.Height Then
                    Me.Fehlerstatus = Errors.TextZuGrossFuerRechteck_WerteXAchse
                End If
                gr.DrawString(beschriftung, Me.WerteFont, wertePinsel, rect, sfX)
            Next

            '---- Die Y1-Achse beschreiben
            Dim sfY As New StringFormat
            ' Y labels are centred vertically on their grid line, and each box is one cell high.
            sfY.LineAlignment = StringAlignment.Center
            If Me.GitterAnzeigen AndAlso Me.Y1Schritte > 0 Then
                Dim gitterStiftY As New Pen(Me.GitterFarbe, Me.GitterBreite)
                gitterStiftY.DashStyle = Me.GitterStil
                ' The negative loop includes negYSchritte, so the line at the bottom edge is drawn
                ' too.
                For j As Integer = 0 To negYSchritte
                    gr.DrawLine(gitterStiftY, xLinks, ursprungY + j * yZellenHoehe, xRechts, ursprungY + j * yZellenHoehe)
                Next
                For j As Integer = 0 To posYSchritte - 1
                    gr.DrawLine(gitterStiftY, xLinks, ursprungY - j * yZellenHoehe, xRechts, ursprungY - j * yZellenHoehe)
                Next
                gitterStiftY.Dispose()
            End If
            If Me.AnzahlDatenreihenY1 > 0 Then
                sfY.Alignment = StringAlignment.Far
                For j As Integer = CInt(IIf(Me.NullwertBeschriften, 0, 1)) To negYSchritte
                    Dim wert As Decimal = -j * (Me.Y1Max - Me.Y1Min) / Me.Y1Schritte
                    Dim beschriftung As String = wert.ToString(Me.Y1Format)
                    ' The Y1 label column starts after the rotated title band and is right-aligned
                    ' so the numbers end next to the axis.
                    Dim rect As New Rectangle(Me.Rand + y1TitelHoehe + Me.TextAbstand, CInt(ursprungY - yZellenHoehe / 2 + j * yZellenHoehe), y1WerteBreite, yZellenHoehe)
                    Dim textGroesse As SizeF = gr.MeasureString(beschriftung, Me.WerteFont)
                    If textGroesse.Width > rect.Width Or gr.MeasureString(beschriftung, Me.WerteFont).Height > rect.Height Then
                        Me.Fehlerstatus = Errors.TextZuGrossFuerRechteck_WerteY1Achse
                    End If
                    gr.DrawString(beschriftung, Me.WerteFont, wertePinsel, rect, sfY)
                Next
                For j As Integer = CInt(IIf(Me.NullwertBeschriften, 0, 1)) To posYSchritte - 1
                    Dim wert As Decimal = (Me.Y1Max - Me.Y1Min) / Me.Y1Schritte * j
                    Dim beschriftung As String = wert.ToString(Me.Y1Format)
                    Dim rect As New Rectangle(Me.Rand + y1TitelHoehe + Me.TextAbstand, CInt(ursprungY - yZellenHoehe / 2 - j * yZellenHoehe), y1WerteBreite, yZellenHoehe)
                    Dim textGroesse As SizeF = gr.MeasureString(beschriftung, Me.WerteFont)
                    If textGroesse.Width > rect.Width Or gr.MeasureString(beschriftung, Me.WerteFont).Height > rect.Height Then
                        Me.Fehlerstatus = Errors.TextZuGrossFuerRechteck_WerteY1Achse
                    End If
                    gr.DrawString(beschriftung, Me.WerteFont, wertePinsel, rect, sfY)
                Next
            End If

            '---- Die Y2-Achse beschreiben
            If Me.AnzahlDatenreihenY2 > 0 Then
                sfY.Alignment = StringAlignment.Far
                For j As Integer = CInt(IIf(Me.NullwertBeschriften, 0, 1)) To negYSchritte
                    ' Y2 labels use the Y1 step count and origin, so they sit on the Y1 grid lines
                    ' while showing Y2 values.
                    Dim wert As Decimal = -j * (Me.Y2Max - Me.Y2Min) / Me.Y1Schritte
                    Dim beschriftung As String = wert.ToString(Me.Y2Format)
                    ' The Y2 column starts just right of the frame.
                    Dim rect As New Rectangle(xRechts + Me.TextAbstand, CInt(ursprungY - yZellenHoehe / 2 + j * yZellenHoehe), y2WerteBreite, yZellenHoehe)
                    Dim textGroesse As SizeF = gr.MeasureString(beschriftung, Me.WerteFont)
                    If textGroesse.Width > rect.Width Or gr.MeasureString(beschriftung, Me.WerteFont).Height > rect.Height Then
                        Me.Fehlerstatus = Errors.TextZuGrossFuerRechteck_WerteY2Achse
                    End If
                    gr.DrawString(beschriftung, Me.WerteFont, wertePinsel, rect, sfY)
                Next
                For j As Integer = CInt(IIf(Me.NullwertBeschriften, 0, 1)) To posYSchritte - 1
                    Dim wert As Decimal = (Me.Y2Max - Me.Y2Min) / Me.Y1Schritte * j
                    Dim beschriftung As String = wert.ToString(Me.Y2Format)
                    Dim rect As New Rectangle(xRechts + Me.TextAbstand, CInt(ursprungY - yZellenHoehe / 2 - j * yZellenHoehe), y2WerteBreite, yZellenHoehe)
                    Dim textGroesse As SizeF = gr.MeasureString(beschriftung, Me.WerteFont)
                    If textGroesse.Width > rect.Width Or gr.MeasureString(beschriftung, Me.WerteFont).Height > rect.Height Then
                        Me.Fehlerstatus = Errors.TextZuGrossFuerRechteck_WerteY2Achse
                    End If
                    gr.DrawString(beschriftung, Me.WerteFont, wertePinsel, rect, sfY)
                Next
            End If
            wertePinsel.Dispose()

            '---- Achsen und Achsentitel
            If Me.AchsenAnzeigen Then
                Dim sfAchse As New StringFormat
                Dim titelRect As Rectangle
                Dim achsenStift As New Pen(Me.AchsenFarbe, Me.AchsenBreite)
                Dim achsenTitelPinsel As New SolidBrush(Me.AchsenTitelFarbe)
                sfAchse.Alignment = StringAlignment.Center
                sfAchse.LineAlignment = StringAlignment.Far
                ' The X axis runs along the bottom frame edge, with its title in the lowest band
                ' of height xTitelHoehe.
                gr.DrawLine(achsenStift, xLinks, yUnten, xRechts, yUnten)
                titelRect = New Rectangle(xLinks, CInt(Me.DiagrammHoehe - Me.Rand - xTitelHoehe), xRechts - xLinks, xTitelHoehe)
                Me.ZeichneText(gr, Me.XAchsenTitel, Me.AchsenTitelFont, achsenTitelPinsel, titelRect, sfAchse)
                sfAchse.LineAlignment = StringAlignment.Near
                If Me.AnzahlDatenreihenY1 > 0 Then
                    gr.DrawLine(achsenStift, xLinks, yUnten, xLinks, yOben)
                    ' After rotating by 270 degrees text runs bottom to top; in rotated space x =
                    ' -yUnten with width yUnten - yOben spans the plot height, and y is the
                    ' distance from the left edge.
                    gr.RotateTransform(270)
                    titelRect = New Rectangle(-yUnten, 0 + Me.Rand, yUnten - yOben, y1TitelHoehe)
                    Me.ZeichneText(gr, Me.Y1AchsenTitel, Me.AchsenTitelFont, achsenTitelPinsel, titelRect, sfAchse)
                    ' The rotation is undone right away so later drawing uses normal coordinates.
                    gr.RotateTransform(-270)
                End If
                sfAchse.LineAlignment = StringAlignment.Far
                If Me.AnzahlDatenreihenY2 > 0 Then
                    gr.DrawLine(achsenStift, xRechts, yUnten, xRechts, yOben)
                    gr.RotateTransform(270)
                    ' The Y2 title is placed beyond the Y2 labels: frame edge, spacing, label
                    ' width, spacing.
                    titelRect = New Rectangle(-yUnten, xRechts + Me.TextAbstand + y2WerteBreite + Me.TextAbstand, yUnten - yOben, y2TitelHoehe)
                    Me.ZeichneText(gr, Me.Y2AchsenTitel, Me.AchsenTitelFont, achsenTitelPinsel, titelRect, sfAchse)
                    gr.RotateTransform(-270)
                End If
                achsenStift.Dispose()
                achsenTitelPinsel.Dispose()
            End If

            '---- Nulllinien
            If Me.NulllinienAnzeigen Then
                Dim nullStift As New Pen(Me.NulllinienFarbe, Me.AchsenBreite)
                nullStift.DashStyle = Me.NulllinienStil
                ' Zero lines pass through the origin, whether or not axes are shown.
                gr.DrawLine(nullStift, ursprungX, yUnten, ursprungX, yOben)
                gr.DrawLine(nullStift, xLinks, ursprungY, xRechts, ursprungY)
                nullStift.Dispose()
            End If

            '---- Legende
            If Me.LegendeAnzeigen Then
                zeichneLegende(gr, reihen, legendenGroesse)
            End If

            ' The old image is disposed only after the new one is assigned, so the control never
            ' holds a disposed image.
            Dim altesBild As Image = Me.BackgroundImage
            Me.BackgroundImageLayout = ImageLayout.Center
            Me.BackgroundImage = bmp
            If altesBild IsNot Nothing Then altesBild.Dispose()

            ' These fields keep the frame, origin and factors of this pass for later use.
            m_ymax = yOben
            m_ymin = yUnten
            m_xmax = xRechts
            m_xmin = xLinks
            m_yUrsprung = ursprungY
            m_xUrsprung = ursprungX
            m_y1Faktor = faktorY1
            m_y2Faktor = faktorY2
            m_xFaktor = faktorX
        Catch ex As Exception
            ' On any exception the message and stack trace are shown; the background image and
            ' stored fields then keep their previous values.
            MessageBox.Show("Error D1: " & ex.Message & "" & ex.StackTrace)
        Finally
            ' Runs on every exit from the Try block, including the early exit, when gr is still
            ' Nothing.
            If gr IsNot Nothing Then gr.Dispose()
        End Try
    End Sub
End Class
End Namespace
