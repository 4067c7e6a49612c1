' Rebuilds the roof outline of this panel from a list of points and keeps the panel's size, its
' drawn shape and its roof point controls in step with that outline. When AreRoofpointsClosed
' reports a closed outline, the points form a polygon region. Otherwise they are treated as one
' edge and turned into a strip of roof point thickness around it. Either way the unscaled region
' goes into m_RoofRegion and m_RoofRegionValid and a ScaleRegion copy goes onto RoofShape.
' SetRoofpoints and SelectRoofpoint then update the point controls, and the panel is invalidated;
' the roofValid field records which branch ran last, and the next call reads it.
Option Explicit On
Option Strict On 'Verhindert implizite schnelle Typumwandlung (Single zu Integer)

Imports Galnelio.Typ
Imports Galnelio.Verschattung

Partial Public Class RoofElemente

    Inherits System.Windows.Forms.Panel
    Implements Galnelio.Sprache.IControlMultiLanguage

    ''' <summary>
    ''' pts supplies the extent and, for an edge, the line itself. Passing True for reset forces
    ''' SetRoofpoints(True), and the edge branch also sets reset when it reverses the points.
    ''' </summary>
    Private Function SetRoof(ByVal pts() As PointF, Optional ByVal reset As Boolean = False) As Boolean
        Dim roofPath As System.Drawing.Drawing2D.GraphicsPath
        Dim boundsPath As System.Drawing.Drawing2D.GraphicsPath
        Dim linePath As System.Drawing.Drawing2D.GraphicsPath
        Dim roofRegion, boundsRegion, lineRegion As Region
        Dim pt1, pt2, pt3, pt4 As PointF
        Dim x_min, x_max, y_min, y_max As Single
        Dim width_px, height_px As Single
        Dim selectIndex As Integer
        Dim index As Integer
        Dim top_x, top_y, bottom_x, bottom_y, right_x As Single
        Dim halfSize As Single
        Dim sinA, cosA As Single

        ' The closed branch draws its polygon from m_Points but measures its extent from pts.
        If AreRoofpointsClosed(Nothing) Then
            ' geschlossene Dachfläche
            roofPath = New System.Drawing.Drawing2D.GraphicsPath
            roofPath.AddPolygon(Me.m_Points)
            roofRegion = New Region(roofPath)

            ' getting the width and the height
            x_min = 0
            y_min = 0
            x_max = 0
            y_max = 0
            ' Minimum and maximum start at 0, so the box always contains the origin. For points
            ' (50,20), (150,20), (150,80) the loop gives x 0..150 and y 0..80, and roof_width_cm
            ' and roof_height_cm become 150 and 80.
            For index = 0 To pts.Length - 1
                If pts(index).X > x_max Then
                    x_max = pts(index).X
                ElseIf pts(index).X < x_min Then
                    x_min = pts(index).X
                End If
                If pts(index).Y > y_max Then
                    y_max = pts(index).Y
                ElseIf pts(index).Y < y_min Then
                    y_min = pts(index).Y
                End If
            Next
            roof_width_cm = CInt(x_max)
            roof_height_cm = CInt(y_max)

            boundsPath = New System.Drawing.Drawing2D.GraphicsPath
            pt1 = New PointF(x_min, y_min)
            pt2 = New PointF(x_max, y_min)
            pt3 = New PointF(x_max, y_max)
            pt4 = New PointF(x_min, y_max)
            boundsPath.AddPolygon(New PointF() {pt1, pt2, pt3, pt4})
            boundsRegion = New Region(boundsPath)
            boundsRegion.Exclude(roofRegion)

            ' set my size
            width_px = ScaleToPixel(x_max - x_min + m_RoofpointSize_cm / 2, parentRoof.Parent.ClientRectangle.Width)
            ' CInt rounds to nearest, half to even, so the two cases give the largest whole number
            ' below width_px. For example, 100.3 gives 100, 100.7 rounds to 101 and drops to 100,
            ' and exactly 100.0 gives 99. The height below is sized the same way.
            If width_px > CInt(width_px) Then
                Me.Width = CInt(width_px)
            Else
                Me.Width = CInt(width_px) - 1
            End If
            height_px = ScaleToPixel(y_max - y_min + m_RoofpointSize_cm / 2, parentRoof.Parent.ClientRectangle.Height)
            If height_px > CInt(height_px) Then
                Me.Height = CInt(height_px)
            Else
                Me.Height = CInt(height_px) - 1
            End If

            ' Each region is rebuilt from GetRegionData, so RoofShape and both fields get their
            ' own objects and are not affected when roofRegion is disposed just after. RoofShape
            ' gets the scaled copy; the fields keep the unscaled one.
            RoofShape.Region = ScaleRegion(New Region(roofRegion.GetRegionData()))
            m_RoofRegion = New Region(roofRegion.GetRegionData())
            m_RoofRegionValid = New Region(m_RoofRegion.GetRegionData())
            roofRegion.Dispose()
            boundsRegion.Dispose()
            roofPath.Dispose()
            boundsPath.Dispose()

            Try
                ' Any exception from ClearRoofShape is swallowed, so the point controls are still
                ' rebuilt and selected below.
                ClearRoofShape()
            Catch ex As Exception
            End Try

            ' roofValid is True only if the previous call also built a closed outline. In that
            ' case the selection is kept when scaling or shifting and otherwise moves on by one.
            ' On the first closed build the last point is selected, and a new roof forces a reset.
            If roofValid Then
                If ByScale Or ByShift Then
                    selectIndex = m_SelectedRoofpointID
                Else
                    selectIndex = m_SelectedRoofpointID + 1
                End If
            Else
                If IsNewRoof Then
                    reset = True
                End If
                roofValid = True
                selectIndex = Me.m_Points.Length - 1
            End If

            ' Scaling always passes False. Otherwise True is passed on reset or when the control
            ' count differs from m_Points, and with matching counts RoofpointsSet decides. The
            ' edge branch repeats this choice.
            If ByScale Then
                SetRoofpoints(False)
            ElseIf reset Then
                SetRoofpoints(True)
            ElseIf Me.m_Points.Length = m_RoofpointsControls.Count Then
                SetRoofpoints(Not RoofpointsSet)
            Else
                SetRoofpoints(True)
            End If

            SelectRoofpoint(selectIndex, False)

            x_min = 0
            y_min = 0
            x_max = 0
            y_max = 0
            x_min = 0
            For index = 0 To m_Points.Length - 1
                If m_Points(index).X > x_max Then
                    x_max = m_Points(index).X
                ElseIf m_Points(index).X < x_min Then
                    x_min = m_Points(index).X
                End If
                If m_Points(index).Y > y_max Then
                    y_max = m_Points(index).Y
                ElseIf m_Points(index).Y < y_min Then
                    y_min = m_Points(index).Y
                End If
            Next
        Else
            ' einzelne Dachkante
            Try
                ClearRoof()
            Catch ex As Exception
            End Try

            top_x = 0
            top_y = 0
            bottom_x = 0
            bottom_y = 0
            right_x = 0

            ' Half the strip thickness is half the width of the first roof point control if one
            ' exists, else half of m_RoofpointSize_cm.
            halfSize = m_RoofpointSize_cm / 2
            If m_RoofpointsControls.Count > 0 Then
                halfSize = m_RoofpointsControls(0).Size_cm.Width / 2
            End If

            If pts.Length > 1 Then
                ' If the last point lies left of the first, the points are reversed and written
                ' back to m_Points so the edge runs left to right, and reset is forced.
                If pts(pts.Length - 1).X < pts(0).X Then
                    ' Punkteliste von hinten nach vorne
                    Dim reversed(pts.Length - 1) As PointF
                    For index = 0 To pts.Length - 1
                        reversed(index) = pts(pts.Length - 1 - index)
                    Next
                    pts = reversed
                    m_Points = pts
                    reset = True
                End If
            End If

            ' get the points that are closest to the top, bottom and right
            For index = 0 To pts.Length - 1
                ' The first point seeds all trackers. After that only a strictly larger Y, smaller
                ' Y or larger X replaces them, so on ties the earliest point wins. Top is the
                ' smallest Y.
                If index = 0 Then
                    top_x = pts(index).X
                    top_y = pts(index).Y
                    bottom_x = pts(index).X
                    bottom_y = pts(index).Y
                    right_x = pts(index).X
                End If
                If pts(index).X > right_x Then
                    right_x = pts(index).X
                End If
                If pts(index).Y > bottom_y Then
                    bottom_y = pts(index).Y
                    bottom_x = pts(index).X
                ElseIf pts(index).Y < top_y Then
                    top_y = pts(index).Y
                    top_x = pts(index).X
                End If
            Next

            linePath = New System.Drawing.Drawing2D.GraphicsPath

            ' Equal top_y and bottom_y means every point shares one Y, so the strip runs from the
            ' first point's X to the rightmost X.
            If top_y = bottom_y And right_x > top_x Then
                bottom_x = right_x
            End If

            ' Horizontal and vertical edges get an axis-aligned rectangle halfSize on each side,
            ' which also keeps the slanted cases from dividing by zero.
            If top_y = bottom_y Then
                ' waagerechte Kante
                pt1 = New PointF(top_x, top_y - halfSize)
                pt2 = New PointF(top_x, top_y + halfSize)
                pt3 = New PointF(bottom_x, bottom_y + halfSize)
                pt4 = New PointF(bottom_x, bottom_y - halfSize)
                linePath.AddPolygon(New PointF() {pt1, pt2, pt3, pt4})
            ElseIf top_x = bottom_x Then
                ' senkrechte Kante
                pt1 = New PointF(top_x - halfSize, top_y)
                pt2 = New PointF(top_x + halfSize, top_y)
                pt3 = New PointF(bottom_x + halfSize, bottom_y)
                pt4 = New PointF(bottom_x - halfSize, bottom_y)
                linePath.AddPolygon(New PointF() {pt1, pt2, pt3, pt4})
            ElseIf bottom_x > top_x Then
                ' Each end is offset by halfSize square to the edge. For example, top (0,0),
                ' bottom (30,40) and halfSize 5 give sinA 0.8 and cosA 0.6. The corners are then
                ' (-4,3), (4,-3), (34,37) and (26,43), a strip 10 wide centred on the segment.
                sinA = CSng(Math.Sin(Math.Atan((bottom_y - top_y) / (bottom_x - top_x))))
                cosA = CSng(Math.Cos(Math.Atan((bottom_y - top_y) / (bottom_x - top_x))))
                pt1 = New PointF(top_x - halfSize * sinA, top_y + halfSize * cosA)
                pt2 = New PointF(top_x + halfSize * sinA, top_y - halfSize * cosA)
                pt3 = New PointF(bottom_x + halfSize * sinA, bottom_y - halfSize * cosA)
                pt4 = New PointF(bottom_x - halfSize * sinA, bottom_y + halfSize * cosA)
                linePath.AddPolygon(New PointF() {pt1, pt2, pt3, pt4})
            Else
                ' Bottom lies left of top here, so the run is top_x minus bottom_x to keep the
                ' angle positive. The offset signs change so the corners still sit square to the
                ' edge.
                sinA = CSng(Math.Sin(Math.Atan((bottom_y - top_y) / (top_x - bottom_x))))
                cosA = CSng(Math.Cos(Math.Atan((bottom_y - top_y) / (top_x - bottom_x))))
                pt1 = New PointF(top_x - halfSize * sinA, top_y - halfSize * cosA)
                pt2 = New PointF(top_x + halfSize * sinA, top_y + halfSize * cosA)
                pt3 = New PointF(bottom_x + halfSize * sinA, bottom_y + halfSize * cosA)
                pt4 = New PointF(bottom_x - halfSize * sinA, bottom_y - halfSize * cosA)
                linePath.AddPolygon(New PointF() {pt1, pt2, pt3, pt4})
            End If

            lineRegion = New Region(linePath)

            ' set my size
            Me.Height = CInt(ScaleToPixel(bottom_y + halfSize + m_RoofpointSize_cm / 2, Me.Parent.ClientRectangle.Height))
            ' Height and width, like the line above, span from the origin to the lowest and
            ' rightmost point, plus the half thickness and half a roof point. Here CInt rounds
            ' instead of stepping below as the closed branch does.
            Me.Width = CInt(ScaleToPixel(right_x + halfSize + m_RoofpointSize_cm / 2, Me.Parent.ClientRectangle.Width))

            m_RoofRegion = New Region(lineRegion.GetRegionData())
            m_RoofRegionValid = New Region(m_RoofRegion.GetRegionData())

            Try
                ClearRoofShape()
            Catch ex As Exception
            End Try

            RoofShape.Region = ScaleRegion(lineRegion)

            If ByScale Then
                SetRoofpoints(False)
            ElseIf reset Then
                SetRoofpoints(True)
            ElseIf Me.m_Points.Length = m_RoofpointsControls.Count Then
                SetRoofpoints(Not RoofpointsSet)
            Else
                SetRoofpoints(True)
            End If

            ' Marks the outline as open, so the next closed build takes the first-build path and
            ' selects the last point.
            roofValid = False

            ' Scaling or shifting keeps the current selection; any other change selects the last
            ' point.
            If ByScale Or ByShift Then
                SelectRoofpoint(m_SelectedRoofpointID, False)
            Else
                SelectRoofpoint(m_Points.Length - 1, False)
            End If
        End If

        Me.Invalidate()
        ' Invalidate requests a repaint with the new RoofShape region; the return value is always
        ' False.
        Return False
    End Function

End Class
