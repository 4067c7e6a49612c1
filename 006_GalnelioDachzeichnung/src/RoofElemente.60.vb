' Draws the roof panel's measuring overlay and its slit and zone overlays. DrawMarkWindow repaints
' the roof picture box image onto the panel's own Graphics. It then draws either a measuring line
' with its diagonal length or a selection rectangle, depending on m_MausAufspannungsModus, and it
' expects m_MarkStartpoint to be set before drag sizes are passed in. DrawEinteilung and
' DrawEinteilungCalnovia paint onto a caller-supplied Graphics using one pattern: build a Region
' in roof coordinates, clip it to a window placed at the negated offset, then translate it by the
' offset and fill it. Both read the roof extent from the m_Roof*_mm fields and swallow every
' exception, so a failure leaves the overlay partly or wholly undrawn.
Imports Galnelio.Typ

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel

#Region "Declairations"

    ' Bemassung nehmen

    ' Plan

    ' Plan

    ' Plan

    ' Plan
    ' Plan
    ' Plan
    ' Plan

#End Region

#Region "Hilfs-Funktionen zum Zeichnen"

    ''' <summary>
    '''     Zeichnet das "Maß-Fenster" während dem Maßnehmen
    ''' </summary>
    ''' <param name="height">Die Höhe der Geometrie die "eingemessen" werden soll.</param>
    ''' <param name="width">Die Breite der Geometrie die "eingemessen" werden soll.</param>
    ''' <remarks>
    ''' Anfang: ziehen der Maus im ZeichenModus MassNehmen
    ''' Zeichnet das "Maß-Fenster" während dem Maßnehmen
    ''' </remarks>
    Public Sub DrawMarkWindow(height As Integer, width As Integer)

        Dim ZoomEinflussZeichnen As Single
        Dim g As System.Drawing.Graphics
        Dim r As Rectangle
        Dim schraegBemassungInMeter As Double
        Dim bemassungInMeter As Single
        Dim waagerechteBemassung As Decimal
        Dim senkrechteBemassung As Decimal
        Dim schraegeBemassung As Decimal

        ' Textfeld-Markierung nehmen wenn Maße genommen werden ----------------------
        If (m_MausAufspannungsModus = enumMausAufspannenModus.MassNehmen) Then

            ' Repainting the picture box image, shifted by its negated location, erases the
            ' previous line and label so only the current drag stays visible; the Else branch
            ' starts with the same repaint.
            g = Me.Graphics
            g.DrawImage(parentRoof.RoofElemente1.pictureBoxRoof.Image, New Point(0 - parentRoof.RoofElemente1.pictureBoxRoof.Location.X, 0 - parentRoof.RoofElemente1.pictureBoxRoof.Location.Y))
            ' Width and height are offsets from the drag start and are negative when the mouse
            ' moves left or up, so the line follows the drag direction.
            g.DrawLines(m_penBemassung, New Point() {m_MarkStartpoint, New Point(m_MarkStartpoint.X + width, m_MarkStartpoint.Y + height)})

            ' Pixel lengths below are divided by this ratio and then by 100 to get the value shown
            ' with the unit m.
            ZoomEinflussZeichnen = m_ScaleFactor / parentRoof.ScaleFaktorUnterdachAussparung

            ' ----------------------------------------------------------------------------
            ' Beschriftung der Markierung
            ' Schrägbemaßung 
            ' ----------------------------------------------------------------------------
            If (height <> 0 Or width <> 0) Then
                ' Example: width 400, height 300 and a ratio of 1 give Sqrt(250000) = 500, then
                ' 500 / 1 / 100 = 5, drawn as the diagonal label at the line's midpoint (start +
                ' 200, start + 150).
                schraegBemassungInMeter = Math.Sqrt(height * height + width * width) / ZoomEinflussZeichnen / 100
                Using fontSchraegmass As New Font(Font.FontFamily, 10, FontStyle.Regular)
                    g.DrawString("Schrägmaß " & schraegBemassungInMeter.ToString("") & " m", fontSchraegmass, Brushes.Black, New Point(CInt(m_MarkStartpoint.X + width / 2), CInt(m_MarkStartpoint.Y + height / 2)))
                End Using
            End If

            ' waagerechte Maßangabe ------------------------------------------------------
            ' Da das Maßfenster von links nach rechts aufgezogen werden kann, können die Breitenwerte auch negativ sein.
            ' Es wird daher mit dem äquivalenten positiven Wert gerechnet. 
            If (width <> 0) Then
                bemassungInMeter = Math.Abs(width) / ZoomEinflussZeichnen / 100
                waagerechteBemassung = CDec(bemassungInMeter.ToString(""))
            End If

            ' senkrechte Maßangabe -------------------------------------------------------
            ' Da das Maßfenster von oben nach unten aufgezogen werden kann, können die Höhenwerte auch negativ sein.
            ' Es wird daher mit dem äquivalenten positiven Wert gerechnet. 
            If (height <> 0) Then
                bemassungInMeter = Math.Abs(height) / ZoomEinflussZeichnen / 100
                senkrechteBemassung = CDec(bemassungInMeter.ToString(""))
            End If

            ' Schrägmaß
            schraegBemassungInMeter = Math.Sqrt(height * height + width * width) / ZoomEinflussZeichnen / 100
            schraegeBemassung = CDec(schraegBemassungInMeter.ToString(""))
        Else
            Me.Graphics.DrawImage(parentRoof.RoofElemente1.pictureBoxRoof.Image, New Point(0 - parentRoof.RoofElemente1.pictureBoxRoof.Location.X, 0 - parentRoof.RoofElemente1.pictureBoxRoof.Location.Y))

            ' A zero width or height leaves nothing to outline, so only the empty rectangle is
            ' passed to InvalidateRectangle.
            If (height = 0 Or width = 0) Then
                InvalidateRectangle(RectangleF.Empty)
            ElseIf (height >= 0 And width >= 0) Then
                ' Dragged right and down: the start point is already the top-left corner and the
                ' size is positive as given.
                Me.Graphics.DrawRectangle(m_penMarkierung, New Rectangle(m_MarkStartpoint, New Size(width, height)))
                InvalidateRectangle(New Rectangle(m_MarkStartpoint, New Size(width, height)))
            ElseIf (width >= 0) Then
                ' Dragged up: the origin moves up by the negative height, which is then negated;
                ' start (100,100), width 40, height -30 gives origin (100,70) and size 40×30.
                Me.Graphics.DrawRectangle(m_penMarkierung, New Rectangle(New Point(m_MarkStartpoint.X, m_MarkStartpoint.Y + height), New Size(width, -1 * height)))
                InvalidateRectangle(New Rectangle(New Point(m_MarkStartpoint.X, m_MarkStartpoint.Y + height), New Size(width, -1 * height)))
            ElseIf (height >= 0) Then
                ' Dragged left: start (100,100), width -40, height 30 gives origin (60,100) and
                ' size 40×30.
                Me.Graphics.DrawRectangle(m_penMarkierung, New Rectangle(New Point(m_MarkStartpoint.X + width, m_MarkStartpoint.Y), New Size(-1 * width, height)))
                InvalidateRectangle(New Rectangle(New Point(m_MarkStartpoint.X + width, m_MarkStartpoint.Y), New Size(-1 * width, height)))
            Else
                ' Dragged left and up: start (100,100), width -40, height -30 gives origin (60,70)
                ' and size 40×30; this branch invalidates before drawing.
                r = New Rectangle(New Point(m_MarkStartpoint.X + width, m_MarkStartpoint.Y + height), New Size(-1 * width, -1 * height))
                InvalidateRectangle(r)
                Me.Graphics.DrawRectangle(m_penMarkierung, r)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Einteilung der Schlitze
    ''' </summary>
    Public Sub DrawEinteilung(ByRef p_Graphic As System.Drawing.Graphics, Optional ByVal p_OffsetX As Single = 0.0F, Optional ByVal p_OffsetY As Single = 0.0F)

        ' Nothing is drawn unless HoleGrundrissSatteldach returns True.
        If Not parentRoof.HoleGrundrissSatteldach() Then Exit Sub

        Try

            ' Punkte verdoppeln wegen Linienanfang und Linienende
            Dim scD As Integer = 2 * parentRoof.ScaleFactor

            Dim breiteInCm As Integer
            Dim einteilung As Integer

            Dim rng As Region
            Dim rng1 As Region

            Dim rect As Rectangle
            Dim rect2 As Rectangle

            breiteInCm = CInt(m_RoofRight_mm - m_RoofLeft_mm)
            ' The pitch is capped by the roof width: parentRoof.ScaleFactor 5 gives scD 10, so a
            ' width of 400 keeps einteilung at 10, while a width of 6 caps it at 6.
            einteilung = Math.Min(scD, breiteInCm)

            ' Bereich zwischen den Schlitzen
            rect = New Rectangle(New Point(CInt(m_RoofLeft_mm * ScaleFactor / 10 + Randabstand / 2 + einteilung * ScaleFactor / 10 / 4),
                                           CInt(m_RoofBottom_mm * ScaleFactor / 10 + Randabstand / 2 - einteilung / 10 / 10 * ScaleFactor)),
                                 New Size(CInt(breiteInCm * ScaleFactor / 10 - einteilung * ScaleFactor / 10 / 2),
                                          CInt(einteilung * ScaleFactor / 10 / 10)))
            ' The middle band starts a quarter pitch right of the left edge and is half a pitch
            ' narrower than the roof, so it ends a quarter pitch before the right edge. With
            ' einteilung 10 and ScaleFactor 10, the inset is 2.5, the width is 400 − 5 = 395 and
            ' the height is 1.
            rng1 = New Region(rect)

            ' A window the size of the picture box at (-offsetX, -offsetY) clips the shape, and
            ' the translation moves both to the target; with offset (-50,0) only the part at x 50
            ' to 50 + width survives and lands at x 0 onward.
            rect2 = New Rectangle(New Point(CInt(-p_OffsetX), CInt(-p_OffsetY)), parentRoof.RoofElemente1.pictureBoxRoof.Bounds.Size)
            rng = New Region(rect2)
            rng.Intersect(rng1)
            rng.Translate(p_OffsetX, p_OffsetY)
            p_Graphic.FillRegion(parentRoof.BrushFlaeche, rng)

            ' Ab hier Schlitze 

            ' Anfangsdach
            rect2 = New Rectangle(New Point(CInt(m_RoofLeft_mm * ScaleFactor / 10 + Randabstand / 2),
                                            CInt(m_RoofBottom_mm * ScaleFactor / 10 + Randabstand / 2 - einteilung * ScaleFactor / 10 / 10)),
                                  New Size(CInt(einteilung * ScaleFactor / 10 / 4),
                                           CInt(einteilung * ScaleFactor / 10 / 10)))
            ' The start slit covers the quarter pitch left of the band at the same height; 2.5
            ' pixels becomes 2 because CInt rounds half to even.
            rng1 = New Region(rect2)

            rect = New Rectangle(New Point(CInt(-p_OffsetX), CInt(-p_OffsetY)), parentRoof.RoofElemente1.pictureBoxRoof.Bounds.Size)
            rng = New Region(rect)
            rng.Intersect(rng1)
            rng.Translate(p_OffsetX, p_OffsetY)
            p_Graphic.FillRegion(parentRoof.BrushEinteilung, rng)

            ' Enddach
            rect2 = New Rectangle(New Point(CInt(m_RoofRight_mm * ScaleFactor / 10 + Randabstand / 2 - einteilung * ScaleFactor / 10 / 4),
                                            CInt(m_RoofBottom_mm * ScaleFactor / 10 + Randabstand / 2 - einteilung * ScaleFactor / 10 / 10)),
                                  New Size(CInt(einteilung * ScaleFactor / 10 / 4 + 1),
                                           CInt(einteilung / 10 / 10 * ScaleFactor)))
            ' The end slit begins a quarter pitch before the right edge and is one pixel wider, so
            ' it reaches the edge itself.
            rng1 = New Region(rect2)

            rect = New Rectangle(New Point(CInt(-p_OffsetX), CInt(-p_OffsetY)), parentRoof.RoofElemente1.pictureBoxRoof.Bounds.Size)
            rng = New Region(rect)
            rng.Intersect(rng1)
            rng.Translate(p_OffsetX, p_OffsetY)
            p_Graphic.FillRegion(parentRoof.BrushEinteilung, rng)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Einteilung abhängig von der Dachart
    ''' </summary>
    Public Sub DrawEinteilungCalnovia(ByRef p_Graphic As System.Drawing.Graphics, Optional ByVal p_OffsetX As Single = 0.0F, Optional ByVal p_OffsetY As Single = 0.0F)

        Dim ZEF2D As Statik.ZoneEinteilungFlachdach

        Try

            Dim rngR As Region
            Dim rngR1 As New Region
            Dim rngR2 As New Region

            ' Breite und Höhe des Daches in mm
            Dim breiteInCm As Double
            Dim hoeheInCm As Double

            ' Both extents are differences of the bounding fields and go unchanged into the zone
            ' division.
            breiteInCm = m_RoofRight_mm - m_RoofLeft_mm
            hoeheInCm = m_RoofBottom_mm - m_RoofTop_mm

            Select Case parentRoof.Dachart

                Case Dachart.FLACHDACH, Dachart.FASSADE
                    ' The zone division is built from the extents, parentRoof.ScaleFactor and
                    ' Auflager before the zone check.
                    ZEF2D = New Statik.ZoneEinteilungFlachdach(breiteInCm, hoeheInCm, parentRoof.ScaleFactor, parentRoof.Auflager)

                    ' Without zones nothing is drawn and the method returns.
                    If Me.Einteilung.Zonen Is Nothing Then Return

                    ' The roof region is scaled by the zone width and height and rebuilt from its
                    ' region data as a separate Region before it is clipped and moved.
                    rngR = New Region(SkaliereRegion(m_RoofRegion, CDec(ZEF2D.ZoneBreite), CDec(ZEF2D.ZoneHoehe)).GetRegionData())
                    ' Unlike DrawEinteilung, this clip window uses the size of RoofFrame rather
                    ' than the picture box.
                    rngR.Intersect(New Rectangle(New Point(CInt(-p_OffsetX), CInt(-p_OffsetY)), parentRoof.RoofFrame.Bounds.Size))
                    rngR.Translate(p_OffsetX, p_OffsetY)

                    p_Graphic.FillRegion(parentRoof.BrushFlaeche, rngR)
                    Return

                Case Dachart.PULTDACH
                    ' The pent-roof helper receives two newly constructed Regions, which GDI+
                    ' creates as unbounded.
                    drawEinteilungCalnoviaPultdach(rngR1, rngR2, p_Graphic, p_OffsetX, p_OffsetY)
                    Return

                Case Else
                    ' Every roof type other than flat roof, facade and pent roof goes to the
                    ' gable-roof helper.
                    drawEinteilungCalnoviaSatteldach(rngR1, rngR2, p_Graphic, p_OffsetX, p_OffsetY)

            End Select

        Catch ex As Exception
        End Try

    End Sub

#End Region

End Class
