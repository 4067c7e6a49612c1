' Renders a roof drawing into a bitmap and sets up the roof's parameters that the drawing uses.
' The two erzeugeDachzeichnung overloads store heights, spacings, orientation and pitch,
' converting millimetres to centimetres or metres. One overload builds the corner points from
' dimensions through erzeugeDachEckpunkte; the other copies a ready list of RoofPoint objects into
' ListeDachEckpunkte. getBitmap then reads that state: it takes its polygon from
' ListeDachEckpunkte, or from the dimension-based points when that list is empty. It scales the
' polygon uniformly to the requested size and paints the roof, constructions, PV modules, roof
' objects and outline, so one of the setup calls has to come first.
Imports Galnelio.Helper
Imports System.Drawing.Drawing2D
Imports Galnelio.Typ
Imports System.Drawing

Namespace Data
    Partial Public Class Dachzeichnung

        ''' <summary>
        ''' Builds a p_width by p_height bitmap of the roof. Model coordinates are multiplied by 100
        ''' and then by one uniform scale factor. Y is flipped as p_height minus the scaled value,
        ''' because bitmap rows grow downward. Each layer paints over the previous one: roof fill,
        ''' constructions clipped to the roof, PV modules, roof objects, and the thick outline on
        ''' top. The caller owns the returned bitmap and has to dispose it.
        ''' </summary>
        Public Function getBitmap(p_width As Integer, p_height As Integer) As Bitmap

            Dim bmp As Bitmap
            Dim minOutput_px As Integer
            Dim c As Color
            Dim pro_px_mm As Object
            Dim fe As Farbeinstellungen
            Dim g As Graphics
            Dim maxOutput_px As Integer
            Dim dachpunkte_mm As List(Of PointF)
            Dim dachpunkte_px As List(Of PointF)
            Dim path As GraphicsPath
            Dim Einstellungen As Pen
            Dim farbeLinie As Color
            Dim farbeDachkonstruktion As Color
            Dim offsetY As Single
            Dim offsetX As Single
            Dim maxAußenX_mm As Single
            Dim maxAußenY_mm As Single
            Dim minAußenX_mm As Single
            Dim minAußenY_mm As Single
            Dim pro_mm As System.Drawing.SizeF

#Region "Berechne Dachpunkte und Pixel inkl. der Verhältnisse und Parameter im aktuellen Ausschnitt des Anzeigebereiches"
            bmp = New Bitmap(p_width, p_height)
            g = Graphics.FromImage(bmp)
            path = New GraphicsPath()
            dachpunkte_mm = New List(Of PointF)
            minOutput_px = 0
            maxOutput_px = 0

            ' Without explicit corner points, the polygon comes from
            ' getDachPunkteFuerDachabmessungen_mm. Its extent is the dimension size divided by 10,
            ' assigned to Integer, so fractions are rounded.
            If (ListeDachEckpunkte Is Nothing OrElse ListeDachEckpunkte.Count <= 0) Then
                For Each punkt As PointF In getDachPunkteFuerDachabmessungen_mm()
                    dachpunkte_mm.Add(punkt)
                Next
                pro_mm = getDachabmessungen_mm()
                minOutput_px = pro_mm.Width / 10
                pro_mm = getDachabmessungen_mm()
                maxOutput_px = pro_mm.Height / 10
            Else
                ' The start values are inverted extremes, so the first compared corner replaces
                ' them.
                minAußenX_mm = Single.MaxValue
                maxAußenX_mm = Single.MinValue
                minAußenY_mm = Single.MaxValue
                maxAußenY_mm = Single.MinValue
                ' Each RoofPoint contributes one polygon vertex: the centre of the bounding box of
                ' its own corners, scaled by 100. For example, corners (2,0), (2.4,0), (2.4,0.4)
                ' and (2,0.4) give the vertex (220,20). The same loop widens the overall bounding
                ' box of all corners.
                For Each dp As RoofPoint In ListeDachEckpunkte
                    Dim minX, maxX, minY, maxY As Single
                    minX = Single.MaxValue
                    maxX = Single.MinValue
                    minY = Single.MaxValue
                    maxY = Single.MinValue
                    For Each dk As PointF In dp.ListeEckpunkteVonLinksUnten_m
                        If (minX > dk.X * 100) Then
                            minX = dk.X * 100
                        End If
                        If (maxX < dk.X * 100) Then
                            maxX = dk.X * 100
                        End If
                        If (minY > dk.Y * 100) Then
                            minY = dk.Y * 100
                        End If
                        If (maxY < dk.Y * 100) Then
                            maxY = dk.Y * 100
                        End If
                    Next dk
                    dachpunkte_mm.Add(New PointF((minX + maxX) / 2, (minY + maxY) / 2))
                    If minAußenX_mm > minX Then minAußenX_mm = minX
                    If maxAußenX_mm < maxX Then maxAußenX_mm = maxX
                    If minAußenY_mm > minY Then minAußenY_mm = minY
                    If maxAußenY_mm < maxY Then maxAußenY_mm = maxY
                Next dp

                ' The overall width and height become the extents used for scaling, rounded to
                ' whole numbers by the Integer assignment.
                minOutput_px = Math.Abs(maxAußenX_mm - minAußenX_mm)
                maxOutput_px = Math.Abs(maxAußenY_mm - minAußenY_mm)
            End If

            ' A zero extent would divide by zero below, so both extents fall back to 1000, which
            ' gives a square frame.
            If minOutput_px = 0 OrElse maxOutput_px = 0 Then
                minOutput_px = 1000
                maxOutput_px = 1000
            End If

            pro_px_mm = 0
            offsetY = 0
            offsetX = 0
            ' The larger extent sets the scale so the whole roof fits, and 3 pixels are held back
            ' on that side. The smaller extent is centred by adding half the difference. Example:
            ' width 600, height 1000 and a 403 by 403 bitmap give scale 400/1000 = 0.4 and offsetY
            ' 200. X from 0 to 600 then maps to 80 to 320 pixels, centred in 400.
            If minOutput_px <= maxOutput_px Then
                pro_px_mm = (p_height - 3) / maxOutput_px
                offsetY = (maxOutput_px - minOutput_px) / 2
            Else
                pro_px_mm = (p_width - 3) / minOutput_px
                offsetX = (minOutput_px - maxOutput_px) / 2
            End If

            dachpunkte_px = New List(Of PointF)
            For Each punkt As PointF In dachpunkte_mm
                ' offsetY is added to X and offsetX to Y. Only one of them is non-zero, and it
                ' shifts along the shorter extent. Points are not shifted by the bounding-box
                ' minimum, so model origin (0,0) lands at the bitmap's lower-left corner.
                dachpunkte_px.Add(New PointF((punkt.X + offsetY) * pro_px_mm, p_height - (punkt.Y + offsetX) * pro_px_mm))
            Next
            path.AddPolygon(dachpunkte_px.ToArray)

#End Region
            ' Fill and line colours default to the pitched-roof colours; flat roof and facade
            ' override both.
            fe = New Farbeinstellungen()
            c = fe.getFarbeDach
            If Me.Dachart = Dachart.FLACHDACH Then
                c = fe.getFarbeFlachdach
            ElseIf Me.Dachart = Dachart.FASSADE Then
                c = fe.getFarbeFassade
            End If
            farbeLinie = fe.getFarbeDachLinie
            If Me.Dachart = Dachart.FLACHDACH Then
                farbeLinie = fe.getFarbeFlachdachLinie
            ElseIf Me.Dachart = Dachart.FASSADE Then
                farbeLinie = fe.getFarbeFassadeLinie
            End If

            ' The roof polygon is filled first, so every later layer paints over it.
            Using brDach As New SolidBrush(c)
                g.FillPath(brDach, path)
            End Using
            farbeDachkonstruktion = fe.getFarbeDachkonstruktion

            ' Each construction polygon is mapped with the same transform and then intersected
            ' with the roof path as a Region. Parts beyond the roof outline are therefore not
            ' painted.
            For Each dk As Dachkonstruktion In Me.ListeDachkonstruktion

                Dim path_dk = New GraphicsPath
                Dim list As List(Of PointF) = New List(Of PointF)
                For Each punkt As PointF In dk.ListeEckpunkteVonLinksUnten_m
                    '1*pro_px_mm Bedeutet, das ein Schritt in cm-werten in einen Schritt in Pixel umgerechnet wird.
                    'mit (...) *100 geht er von m in cm-Werte über.

                    list.Add(New PointF((punkt.X * 100 + offsetY) * pro_px_mm, p_height - (punkt.Y * 100 + offsetX) * pro_px_mm))
                Next
                path_dk.AddPolygon(list.ToArray)
                Dim rgn As Region
                rgn = New Region(path_dk)
                rgn.Intersect(path)
                Using brDk As New SolidBrush(farbeDachkonstruktion)
                    g.FillRegion(brDk, rgn)
                End Using
                rgn.Dispose()
                path_dk.Dispose()
            Next

            ' PV modules are filled and then outlined with a pen one model unit wide after
            ' scaling, so the line width follows the zoom; a scale of 0.4 gives 0.4 px.
            For Each pv As PVModul In ListePVModule
                Dim path_Modul As GraphicsPath = New GraphicsPath()
                Dim list As List(Of PointF) = New List(Of PointF)
                For Each punkt As PointF In pv.ListeEckpunkteVonLinksUnten_m
                    list.Add(New PointF((punkt.X * 100 + offsetY) * pro_px_mm, p_height - (punkt.Y * 100 + offsetX) * pro_px_mm))
                Next
                path_Modul.AddPolygon(list.ToArray)
                Using brPV As New SolidBrush(fe.getFarbePV)
                    g.FillPath(brPV, path_Modul)
                End Using
                Dim Einstellungen_Dachumriss = New Pen(fe.getFarbePVLinie)
                Einstellungen_Dachumriss.Width = 1 * pro_px_mm
                Einstellungen_Dachumriss.DashStyle = DashStyle.Solid
                g.DrawPath(Einstellungen_Dachumriss, path_Modul)
                Einstellungen_Dachumriss.Dispose()
                path_Modul.Dispose()
            Next

            ' Roof objects use the same colour for fill and outline. They are drawn after the
            ' modules, so they cover any module they overlap.
            For Each dk As Dachobjekt In Me.ListeDachobjekte
                Dim path_dk = New GraphicsPath
                Dim list As List(Of PointF) = New List(Of PointF)
                For Each punkt As PointF In dk.ListeEckpunkteVonLinksUnten_m
                    list.Add(New PointF((punkt.X * 100 + offsetY) * pro_px_mm, p_height - (punkt.Y * 100 + offsetX) * pro_px_mm))
                Next
                path_dk.AddPolygon(list.ToArray)
                Using brObj As New SolidBrush(fe.getFarbeDachobjekt)
                    g.FillPath(brObj, path_dk)
                End Using
                Dim Einstellungen_Dachumriss = New Pen(fe.getFarbeDachobjekt)
                Einstellungen_Dachumriss.Width = 1 * pro_px_mm
                Einstellungen_Dachumriss.DashStyle = DashStyle.Solid
                g.DrawPath(Einstellungen_Dachumriss, path_dk)
                Einstellungen_Dachumriss.Dispose()
                path_dk.Dispose()
            Next

            ' The roof outline is drawn last at 15 model units wide, but never thinner than 3
            ' pixels; a scale of 0.4 gives max(3, 6) = 6 px.
            Einstellungen = New Pen(farbeLinie)
            Einstellungen.Width = Math.Max(3, 15 * pro_px_mm)
            Einstellungen.DashStyle = DashStyle.Solid
            g.DrawPath(Einstellungen, path)
            Einstellungen.Dispose()
            path.Dispose()
            ' Graphics, path and pens are released here; the bitmap is not, because it is
            ' returned.
            g.Dispose()

            Return bmp
        End Function

        ''' <summary>
        ''' Stores the parameters and then builds the corner points from measured dimensions.
        ''' Spacings are divided by 10 (mm to cm) and the surround height by 1000 (mm to m). The
        ''' stored height is the larger of ridge and eaves height, so the two can be passed in
        ''' either order. ID is set to 0.
        ''' </summary>
        Public Sub erzeugeDachzeichnung(p_DachID As Integer, p_Dachart As Galnelio.Typ.Dachart, p_DachBreite_First_a_mm As Decimal, p_DachTiefe_Ortgang_b_mm As Decimal, p_OrtgangAnbauOderTraufeKruepelWalmdach_c_mm As Decimal, p_TraufeRechtsVonAnbauOderGradKruepelWalmdach_d_mm As Decimal, p_TraufeLinksVonAnbau_e_mm As Decimal, p_FirstHoehe_mm As Decimal, p_TraufenHoehe_mm As Decimal, p_AusrichtungDach_Grad As Integer, p_Dachneigung_Grad As Integer, p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, p_AbstandDachkonstruktion_mm As Decimal, p_AbstandErsteDachkonstruktion_mm As Decimal, p_HoeheUmRandungFlachdachFreiflaeche_mm As Decimal, Optional p_EckPunkteImUhrzeigerSinnSortieren As Boolean = True)

            Me.ID = 0
            Me.AbstandErsteDachkonstruktion_cm = p_AbstandErsteDachkonstruktion_mm / 10
            Me.AbstandDachkonstruktion_cm = p_AbstandDachkonstruktion_mm / 10
            Me.DachKonstruktion = p_Dachkonstruktion
            Me.Hoehe_mm = Math.Max(p_FirstHoehe_mm, p_TraufenHoehe_mm)
            Me.Ausrichtung_grad = p_AusrichtungDach_Grad
            Me.DachNeigung_grad = p_Dachneigung_Grad
            Me.AttikaHoehe_m = p_HoeheUmRandungFlachdachFreiflaeche_mm / 1000

            ' A lean-to roof passes all three extra dimensions c, d and e. A half-hipped roof
            ' passes c and d, with e as 0. Gable, mono-pitch, facade and flat roof pass zeros. Any
            ' other Dachart value matches no case and builds no corners.
            Select Case p_Dachart

                Case Dachart.SCHLEPPDACH
                    erzeugeDachEckpunkte(p_Dachart, p_EckPunkteImUhrzeigerSinnSortieren, p_DachBreite_First_a_mm, p_DachTiefe_Ortgang_b_mm, p_OrtgangAnbauOderTraufeKruepelWalmdach_c_mm, p_TraufeRechtsVonAnbauOderGradKruepelWalmdach_d_mm, p_TraufeLinksVonAnbau_e_mm)

                Case Dachart.KRUEPPELWALMDACH
                    erzeugeDachEckpunkte(p_Dachart, p_EckPunkteImUhrzeigerSinnSortieren, p_DachBreite_First_a_mm, p_DachTiefe_Ortgang_b_mm, p_OrtgangAnbauOderTraufeKruepelWalmdach_c_mm, p_TraufeRechtsVonAnbauOderGradKruepelWalmdach_d_mm, 0)

                Case Dachart.SATTELDACH, Dachart.PULTDACH, Dachart.FASSADE, Dachart.FLACHDACH
                    erzeugeDachEckpunkte(p_Dachart, p_EckPunkteImUhrzeigerSinnSortieren, p_DachBreite_First_a_mm, p_DachTiefe_Ortgang_b_mm, 0, 0, 0)

            End Select

            ' The roof type is stored after corner generation; getBitmap reads it to choose the
            ' fill and line colours.
            Me.Dachart = p_Dachart
        End Sub

        ''' <summary>
        ''' Handles the parameters the same way as the other overload, but takes ready-made corner
        ''' points instead of dimensions. getBitmap then follows its non-empty ListeDachEckpunkte
        ''' branch.
        ''' </summary>
        Public Sub erzeugeDachzeichnung(p_DachID As Integer, p_Dachart As Galnelio.Typ.Dachart, p_ListeDachEckpunkte As List(Of RoofPoint), p_FirstHoehe_mm As Decimal, p_TraufenHoehe_mm As Decimal, p_AusrichtungDach_Grad As Integer, p_Dachneigung_Grad As Integer, p_Dachkonstruktion As Galnelio.Typ.Dachkonstruktion, p_AbstandDachkonstruktion_mm As Decimal, p_AbstandErsteDachkonstruktion_mm As Decimal, p_HoeheUmRandungFlachdachFreiflaeche_mm As Decimal)

            Me.ID = 0
            Me.AbstandErsteDachkonstruktion_cm = p_AbstandErsteDachkonstruktion_mm / 10
            Me.AbstandDachkonstruktion_cm = p_AbstandDachkonstruktion_mm / 10
            Me.DachKonstruktion = p_Dachkonstruktion
            Me.Hoehe_mm = Math.Max(p_FirstHoehe_mm, p_TraufenHoehe_mm)
            Me.Ausrichtung_grad = p_AusrichtungDach_Grad
            Me.DachNeigung_grad = p_Dachneigung_Grad
            Me.AttikaHoehe_m = p_HoeheUmRandungFlachdachFreiflaeche_mm / 1000
            ' Points are appended to the existing list without clearing it, so a second call adds
            ' to the corners already stored.
            For Each punkt As RoofPoint In p_ListeDachEckpunkte
                Me.ListeDachEckpunkte.Add(punkt)
            Next
            Me.Dachart = p_Dachart
        End Sub

    End Class
End Namespace
