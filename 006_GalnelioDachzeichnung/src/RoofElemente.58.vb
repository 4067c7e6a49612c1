' Geometry and drawing helpers for the roof panel: they cut a border strip out of a roof outline
' region, draw a rotated pair of labelled axis arrows at the roof's origin point, compute the four
' corners of a rectangular object placed relative to that origin, and step the panel's view mode.
' The arrow drawing and the corner computation both start from the roof point returned by
' GetRealenUrsprungsDachPunktID. Both scale or offset their values by RoofpointSize_cm, and both
' add the roof frame's AutoScrollPosition when they work in screen coordinates. The mode switch
' reads the mounting and string-wiring state together with the current DachModus, and then sets
' the next DachModus.
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Verschattung
Imports Galnelio.Sprache

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage


#Region "Member"

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Returns Nothing when reg is Nothing. Otherwise it returns a new region that the caller must
    ''' dispose; every other temporary copy is disposed here.
    ''' </summary>
    Public Function GetRandRegion(ByVal reg As Region, ByVal linksrand As Single, ByVal rechtsrand As Single, ByVal obenrand As Single, ByVal untenrand As Single) As Region
        Dim retRegion As Region = Nothing

        If reg IsNot Nothing Then
            ' Each shifted copy is rebuilt from GetRegionData, so translating or excluding it
            ' never changes reg itself.
            Dim TempRegion = New Region(reg.GetRegionData) 'Nimmt den aktuellen Inhalt des RegionObjektes auf (also die Kontur)

            Dim linkerDachRand As New Region(reg.GetRegionData)
            linkerDachRand.Translate(linksrand, 0)
            Dim rechterDachRand As New Region(reg.GetRegionData)

            rechterDachRand.Translate(-rechtsrand, 0)

            Dim DachOhneRand As New Region(reg.GetRegionData)
            ' Removing a copy shifted left by rechtsrand keeps only the points whose spot
            ' rechtsrand to the right lies outside reg. That is the strip along the right edge.
            TempRegion.Exclude(rechterDachRand) 'danach wird der rechte Rand wieder herausgenommen

            Dim horizontalerRand = 0.0!

            Dim DachZwischenergebnis As New Region(reg.GetRegionData)
            DachZwischenergebnis.Translate(horizontalerRand, obenrand)

            ' Removing a copy shifted down by obenrand keeps only the strip along the top edge.
            ' For a rectangle 0..100 by 0..50 with rechtsrand 10 and obenrand 5, the result is the
            ' 10 by 5 top-right corner.
            TempRegion.Exclude(DachZwischenergebnis)

            Dim RandOhneDach As New Region(reg.GetRegionData)
            RandOhneDach.Translate(horizontalerRand, -untenrand)

            retRegion = New Region(reg.GetRegionData)

            If RandOhneDach.IsEmpty(Me.Graphics) = False Then
            End If

            linkerDachRand.Dispose()
            rechterDachRand.Dispose()
            DachOhneRand.Dispose()
            DachZwischenergebnis.Dispose()
            RandOhneDach.Dispose()
            retRegion.Dispose()
            ' TempRegion is returned undisposed and becomes owned by the caller.
            retRegion = TempRegion
        End If

        Return retRegion
    End Function

    ''' <summary>
    ''' Draws in red an L of two arrows with text labels, using the roof's origin point as the
    ''' anchor. The Graphics transform is replaced and then fully reset.
    ''' </summary>
    Public Sub DrawXYPfeil(ByRef p_Graphic As Drawing.Graphics)

        Dim x As Single
        Dim y As Single
        Dim Offsetx As Decimal
        Dim minimalerOffsetx As Decimal


        Dim index As Integer
        Dim DrawFont As Font
        Dim dachPunktID As Integer

        Dim Angle As Single
        Dim DrawBrush As SolidBrush
        Dim xyPosition As New PointF
        Dim pfeilbrücke As Single
        Dim pfeilspitzenLaenge As Single
        Dim pfeilspitzenBreite As Single
        Dim sizeOfTextX As SizeF

        ' Without roof point controls or a positive point size there is no anchor or scale, so
        ' nothing is drawn.
        If RoofpointsControls Is Nothing Then Exit Sub
        If RoofpointsControls.Count <= 0 Then Exit Sub
        If Me.RoofpointSize_cm <= 0 Then Exit Sub

        ' All lengths scale with the point size. The arrow shafts are y = 70 units long, and the
        ' corner of the L is offset by x = 50 units.
        x = 50 * Me.RoofpointSize_cm
        y = 70 * Me.RoofpointSize_cm
        pfeilspitzenLaenge = 16 * Me.RoofpointSize_cm
        pfeilspitzenBreite = 8 * Me.RoofpointSize_cm

        pfeilbrücke = 3 * Me.RoofpointSize_cm

        Dim ps As New StringFormat

        ps.Alignment = StringAlignment.Center
        ps.LineAlignment = StringAlignment.Center

        Dim pen As New Pen(Color.Red, 2)
        DrawBrush = New SolidBrush(Color.Red)
        DrawFont = New Font(GetText(990), 20 * Me.RoofpointSize_cm, FontStyle.Regular)

        Angle = 0

        ' Flat roofs keep Angle 0. Other roofs fold the negated orientation into 0..90. For
        ' example, an orientation of 200 gives -200 Mod 180 = -20, which becomes 90 - 20 = 70.
        If parentRoof.Dachart <> Galnelio.Typ.Dachart.FLACHDACH Then
            If parentRoof.ZeigeGenordetesDach Then
                Angle = 0
            Else
                Angle = -parentRoof.Dachausrichtung
            End If

            Angle = Angle Mod 180

            If Angle < 0 AndAlso Angle > -90 Then
                Angle = 90 + Angle
            ElseIf Angle < 0 AndAlso Angle > -180 Then
                Angle += 180
            ElseIf Angle >= 90 Then
                Angle -= 90
            End If
        End If

        dachPunktID = GetRealenUrsprungsDachPunktID()

        ' The anchor is the centre of the origin point control, taken as its location plus half
        ' the point size.
        xyPosition = New PointF(RoofpointsControls(dachPunktID).Location.X + Me.RoofpointSize_cm / 2, RoofpointsControls(dachPunktID).Location.Y + Me.RoofpointSize_cm / 2)

        ' On hip roofs the anchor moves right to the nearest roof point that lies strictly to its
        ' right. If no point lies to the right, the anchor stays where it is.
        If parentRoof.Dachart = Galnelio.Typ.Dachart.WALMDACH Then
            minimalerOffsetx = Decimal.MaxValue

            For index = 0 To RoofpointsControls.Count - 1
                Offsetx = RoofpointsControls.Item(index).Location.X - xyPosition.X

                If Offsetx > 0 AndAlso Offsetx < minimalerOffsetx Then
                    minimalerOffsetx = Offsetx
                End If
            Next

            If minimalerOffsetx < Decimal.MaxValue Then xyPosition = New PointF(xyPosition.X + CSng(minimalerOffsetx), xyPosition.Y)
        End If

        ' The order matters: first move to the anchor, including scroll, then rotate around it,
        ' then shift the corner of the L right and up by x in the rotated frame.
        p_Graphic.TranslateTransform(xyPosition.X + parentRoof.RoofFrame.AutoScrollPosition.X, xyPosition.Y + parentRoof.RoofFrame.AutoScrollPosition.Y)

        p_Graphic.RotateTransform(-Angle)

        p_Graphic.TranslateTransform(x, -x)

        ' The shafts run up to (0,-y) and right to (y,0), because screen Y grows downward.
        p_Graphic.DrawLines(
            pen,
        {
            New Drawing.PointF(0, -y),
            New Drawing.PointF(0, 0),
            New Drawing.PointF(y, 0)
            }
        )

        ' Arrowhead on the horizontal shaft, pointing in +X with its tip at (y,0).
        p_Graphic.DrawLines(
            pen,
        {
            New Drawing.PointF(y - pfeilspitzenLaenge, -pfeilspitzenBreite),
            New Drawing.PointF(y, 0),
            New Drawing.PointF(y - pfeilspitzenLaenge, +pfeilspitzenBreite)
            }
        )

        '2.PFEIL
        sizeOfTextX = p_Graphic.MeasureString(GetText(10314), DrawFont)
        ' The label is centred vertically on the horizontal shaft and starts pfeilbrücke beyond
        ' its tip.
        p_Graphic.DrawString(
            GetText(10314), 'Sprache
            DrawFont,
            DrawBrush,
            New RectangleF(y + pfeilbrücke, -sizeOfTextX.Height / 2, sizeOfTextX.Width, sizeOfTextX.Height),
            ps
            )

        ' Arrowhead on the vertical shaft, pointing up with its tip at (0,-y).
        p_Graphic.DrawLines(
            pen,
        {
            New Drawing.PointF(-pfeilspitzenBreite, -y + pfeilspitzenLaenge), ' Punkt an dem dir Linie beginnt
            New Drawing.PointF(0, -y), ' Punkt an dem die Pfeilspitze beginnt
            New Drawing.PointF(pfeilspitzenBreite, -y + pfeilspitzenLaenge) ' Punkt an dem die Linie der andere Teil der Pfeilspitze beginnt
            }
        )

        '1.PFEIL
        sizeOfTextX = p_Graphic.MeasureString(GetText(10320), DrawFont)
        ' The label is centred horizontally above the vertical tip, with a gap of pfeilbrücke.
        p_Graphic.DrawString(
            GetText(10320), 'Sprache
            DrawFont,
            DrawBrush,
            New RectangleF(-sizeOfTextX.Width / 2, -y - pfeilbrücke - sizeOfTextX.Height, sizeOfTextX.Width, sizeOfTextX.Height),
            ps
            )

        ' ResetTransform drops the whole transform, including any transform the caller had set
        ' before this call.
        p_Graphic.ResetTransform()

        ps.Dispose()
        pen.Dispose()
        DrawBrush.Dispose()
        DrawFont.Dispose()

    End Sub

    ''' <summary>
    ''' Returns the four corners of a rectangle in cm: start, start plus the vertical edge, the
    ''' opposite corner, and start plus the horizontal edge. Y is subtracted because the inputs
    ''' count upward. When p_EckpunkteAnBildschirmAnpassen is True, the corners are converted to
    ''' screen coordinates.
    ''' </summary>
    Public Function erzeugeEckpunkteEinesObjekts(
            ByVal startX_cm As Single,
            ByVal startY_cm As Single,
            ByVal senkrechteKante_cm As Single,
            ByVal waagrechteKante_cm As Single,
            ByVal p_dachAusrichtung_grad As Integer, ' in welche Richtung (N, O, S, W  0_270) ist das Dach ausgerichtet
            ByVal p_EckpunkteAnBildschirmAnpassen As Boolean,
            Optional p_PVGeneratorAusrichtung_grad As Integer = 180
        ) As List(Of PointF)

        Dim rotationswinkel As Single
        Dim offsetwinkel_grad As Single
        Dim offsetx_cm As Single
        Dim offsety_cm As Single
        Dim ecken As New List(Of PointF)


        Dim _realeDachEckpunktID = GetRealenUrsprungsDachPunktID()
        Dim ursprunksEckpunkt As PointF

        offsetwinkel_grad = 0
        rotationswinkel = 0


        offsetx_cm = startX_cm
        offsety_cm = startY_cm


        ' Only flat roofs rotate the object. The rotation is the PV orientation minus the roof
        ' orientation, plus a quarter turn for each step of the origin point ID below 3.
        If parentRoof.Dachart <> Galnelio.Typ.Dachart.FLACHDACH Then
            offsetwinkel_grad = 0
        Else
            offsetwinkel_grad = p_PVGeneratorAusrichtung_grad - p_dachAusrichtung_grad ' Offsetwinkel und Rotationswinkel sind gleich groß
            If _realeDachEckpunktID = 2 Then
                offsetwinkel_grad += 90
            ElseIf _realeDachEckpunktID = 1 Then
                offsetwinkel_grad += 180
            ElseIf _realeDachEckpunktID = 0 Then
                offsetwinkel_grad += 270
            End If

            ' A zero coordinate is replaced by 0.1 so Atan never receives 0/0. rotationswinkel is
            ' the start point's angle in radians.
            If startY_cm <> 0 AndAlso startX_cm <> 0 Then
                rotationswinkel = Math.Atan(startY_cm / startX_cm)
            Else
                If startX_cm = 0 Then
                    startX_cm = 0.1
                End If
                If startY_cm = 0 Then
                    startY_cm = 0.1
                End If
                rotationswinkel = Math.Atan(startY_cm / startX_cm)
            End If
            ' Rotates the start point in polar form, using its radius and the sum of its own angle
            ' and the offset angle. For an offset angle of 90 and a start point of (0.1, 10), the
            ' result is about (-10, 0.1).
            offsetx_cm = CSng(Math.Sqrt(startX_cm * startX_cm + startY_cm * startY_cm) * Math.Cos(offsetwinkel_grad / 180 * Math.PI + rotationswinkel))
            offsety_cm = CSng(Math.Sqrt(startX_cm * startX_cm + startY_cm * startY_cm) * Math.Sin(offsetwinkel_grad / 180 * Math.PI + rotationswinkel))
        End If

        ' definiert den Offset siehe weiter oben (offsetX / offsetY)
        ursprunksEckpunkt = New PointF(CSng(RoofpointsControls(_realeDachEckpunktID).positionInMM.X / 10), CSng(RoofpointsControls(_realeDachEckpunktID).positionInMM.Y / 10))

        ' The test is on the angle, not on the roof type. Any case whose offset angle works out to
        ' 0, including a flat roof, uses X = 0 for the origin instead of the point's own X.
        If offsetwinkel_grad = 0 Then
            ursprunksEckpunkt = New PointF(0, CSng(RoofpointsControls(_realeDachEckpunktID).positionInMM.Y / 10))
        End If

        Dim index As Integer

        ecken.Clear()

        ecken.Add(New Drawing.PointF(ursprunksEckpunkt.X + offsetx_cm, ursprunksEckpunkt.Y - offsety_cm))

        ' The vertical edge runs along (-sin, cos) of the offset angle. At angle 0 it only lowers
        ' Y by senkrechteKante_cm.
        ecken.Add(New Drawing.PointF(
                      ursprunksEckpunkt.X + (offsetx_cm - senkrechteKante_cm * Math.Sin(offsetwinkel_grad / 180 * Math.PI)),
                      ursprunksEckpunkt.Y - (offsety_cm + senkrechteKante_cm * Math.Cos(offsetwinkel_grad / 180 * Math.PI))
                      ))

        ' The opposite corner adds the horizontal edge along (cos, sin) to the second corner.
        ecken.Add(New Drawing.PointF(
                    ursprunksEckpunkt.X + (offsetx_cm - senkrechteKante_cm * Math.Sin(offsetwinkel_grad / 180 * Math.PI) + waagrechteKante_cm * Math.Cos(offsetwinkel_grad / 180 * Math.PI)),
                    ursprunksEckpunkt.Y - (offsety_cm + senkrechteKante_cm * Math.Cos(offsetwinkel_grad / 180 * Math.PI) + waagrechteKante_cm * Math.Sin(offsetwinkel_grad / 180 * Math.PI))
                ))

        ecken.Add(New Drawing.PointF(
                ursprunksEckpunkt.X + (offsetx_cm + waagrechteKante_cm * Math.Cos(offsetwinkel_grad / 180 * Math.PI)),
                ursprunksEckpunkt.Y - (offsety_cm + waagrechteKante_cm * Math.Sin(offsetwinkel_grad / 180 * Math.PI))
            ))


        ' The screen conversion scales by GetFactor and adds the temporary offsets, half a point
        ' size and the scroll position, matching the anchor used by DrawXYPfeil.
        If p_EckpunkteAnBildschirmAnpassen = True Then
            For index = 0 To ecken.Count - 1
                ' rechnet die ganzen neugern. Punkte entsprechend noch auf den Bildschirm um
                ecken(index) = New PointF(ecken(index).X * GetFactor() + Me.OffsetXTemp_cm + Me.RoofpointSize_cm / 2 + parentRoof.RoofFrame.AutoScrollPosition.X, ecken(index).Y * GetFactor() + Me.OffsetYTemp_cm + Me.RoofpointSize_cm / 2 + parentRoof.RoofFrame.AutoScrollPosition.Y)
            Next
        End If

        Return ecken

    End Function



    ''' <summary>
    ''' True only when the mirrored roof is shown and the roof is a flat roof.
    ''' </summary>
    Private Function getSeitenAnsichtMoeglich() As Boolean
        ' is check if change view is possible
        If parentRoof.ZeigeGespiegeltesDach Then
            If parentRoof.Dachart = Galnelio.Typ.Dachart.FLACHDACH Then
                'flatroof
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Steps DachModus once. Mounting takes priority over string wiring, and when neither applies
    ''' the mode is ModulEbene.
    ''' </summary>
    Private Sub wechsleDachModus()
        If AufstaenderungVorhanden() = True Then
            'Wechsel zwischen Gestellsystem, SeitenAnsicht und Modulebene
            If DachModus = enumDachModus.GestellsystemEbene Then
                ' From the frame level, the side view is chosen only if it is possible and was not
                ' active before. Otherwise the modules level is chosen, and every module is
                ' repainted.
                If getSeitenAnsichtMoeglich() = True AndAlso m_SeitenansichtWarAktiv = False Then
                    DachModus = enumDachModus.SeitenAnsicht
                Else
                    DachModus = enumDachModus.ModulEbene
                    For Each ein_PVModul In ListePVModule
                        ein_PVModul.Refresh()
                    Next
                End If
            Else
                ' Any other mode while mounting is present returns to the frame level and repaints
                ' every module.
                DachModus = enumDachModus.GestellsystemEbene
                For Each ein_PVModul In ListePVModule
                    ein_PVModul.Refresh()
                Next
            End If

        ElseIf StrangverschaltungMoeglich() = True Then
            'Wechsel zwischen Strangverschaltung und Verkabelungsebene
            If DachModus = enumDachModus.Strangverschaltung Then
                ' The two wiring modes alternate, and any other mode enters Strangverschaltung.
                DachModus = enumDachModus.StrangverschaltungVekabelungsEbene
            ElseIf DachModus = enumDachModus.StrangverschaltungVekabelungsEbene Then
                DachModus = enumDachModus.Strangverschaltung
            Else
                DachModus = enumDachModus.Strangverschaltung
            End If

        Else
            DachModus = enumDachModus.ModulEbene
        End If
    End Sub

#End Region

End Class
