' Shows, hides or toggles a division overlay on the parent roof and redraws it, and draws one
' ridge line for the roof. drawFirst raises an event so a handler can report whether the mounting
' system is set crosswise to the ridge. From that flag and the roof's orientation in degrees, it
' picks the roof points that lie on the smallest-Y or largest-Y edge, within 2 mm. It scales the
' first two of those points to drawing coordinates and joins them with a 5-pixel line.
Option Strict On
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage


#Region "Declarations"
#End Region

#Region "Events"


#End Region


    ''' <summary>
    ''' Sets the parent flag, then redraws with no Graphics passed. HideEinteilung does the same
    ''' with False, and EinteilungsItemAnzeigen inverts the current value, so it acts as a toggle.
    ''' </summary>
    Public Sub ShowEinteilung(ByVal sender As Object, ByVal e As EventArgs)
        parentRoof.ShowEinteilung = True
        Me.ZeichneDach(Nothing)
    End Sub
    Public Sub HideEinteilung(ByVal sender As Object, ByVal e As EventArgs)
        parentRoof.ShowEinteilung = False
        Me.ZeichneDach(Nothing)
    End Sub
    Private Sub EinteilungsItemAnzeigen(ByVal sender As Object, ByVal e As EventArgs)
        parentRoof.ShowEinteilung = Not parentRoof.ShowEinteilung
        Me.ZeichneDach(Nothing)
    End Sub
    Public Sub drawLineBetween2Points(ByRef r_Graphic As Graphics, ByVal p_p1 As PointF, ByVal p_p2 As PointF, ByVal p_color As Color)
        Using linePen As New Pen(p_color, 5)
            r_Graphic.DrawLine(linePen, p_p1, p_p2)
        End Using
    End Sub
    ''' <summary>
    ''' Draws the ridge segment. The offsets shift both end points by the same amount after scaling.
    ''' </summary>
    Public Sub drawFirst(ByRef r_Graphic As Graphics, Optional ByVal p_OffsetX As Single = 0, Optional ByVal p_OffsetY As Single = 0)

        Dim actPoint As PointF
        Dim prevPoint As PointF
        Dim ScaleFactor As Decimal
        Dim istQuerZumFirst As Boolean

        ' With no roof points there is no edge to pick, so nothing at all is drawn.
        If RoofpointsControls Is Nothing Then
            Exit Sub
        End If
        If RoofpointsControls.Count = 0 Then
            Exit Sub
        End If

        ' The flag stays False unless a handler of the event changes it.
        istQuerZumFirst = False
        RaiseEvent istGestellsystemAufstaenderungQuerZumFirst(Me, Nothing, istQuerZumFirst, CType(parentRoof.DatenZeichnung.Gestellsystem, [Interface].Gestellsystem.IGestellsystem))

        prevPoint = New PointF(0, 0)
        actPoint = New PointF(0, 0)
        ' The parent factor is refreshed before the ratio is taken. For example, m_ScaleFactor 2
        ' over a parent factor of 4 gives 0.5.
        parentRoof.UpdateFactor(True)
        ScaleFactor = CDec(m_ScaleFactor / parentRoof.ScaleFactor)

        ' The crosswise case applies only above 225 or below 136 degrees. Inside that range,
        ' values outside 46–135 and 226–315 match neither inner branch, so both points stay at
        ' (0,0).
        If istQuerZumFirst AndAlso (parentRoof.DatenZeichnung.Ausrichtung_grad > 225 OrElse parentRoof.DatenZeichnung.Ausrichtung_grad < 136) Then
            ' For 226–315 degrees the ridge is the largest-Y edge.
            If parentRoof.DatenZeichnung.Ausrichtung_grad >= 226 AndAlso parentRoof.DatenZeichnung.Ausrichtung_grad <= 315 Then
                Dim maxY As Decimal = Decimal.MinValue
                For Each pointControl As Controls.Roofpoint In RoofpointsControls
                    If maxY < pointControl.positionInMM.Y Then
                        maxY = pointControl.positionInMM.Y
                    End If
                Next

                Dim Points As New List(Of PointF)
                For Each pointcontrol As Controls.Roofpoint In RoofpointsControls
                    Dim X As Single
                    Dim Y As Single
                    ' Points within 2 mm of the edge count, so a point at 4999 joins an edge at
                    ' 5000. The conversion is mm/10 plus half the point size, times the ratio,
                    ' plus the offset. For example, X 3000 with size 10 and ratio 0.5 gives
                    ' (300+5)*0.5 = 152.5.
                    If Math.Abs(maxY - pointcontrol.positionInMM.Y) <= 2 Then
                        X = CSng(((pointcontrol.positionInMM.X / 10) + (Me.RoofpointSize_px * 0.5)) * ScaleFactor + p_OffsetX)
                        Y = CSng(((pointcontrol.positionInMM.Y / 10) + (Me.RoofpointSize_px * 0.5)) * ScaleFactor + p_OffsetY)
                        Points.Add(New PointF(X, Y))
                    End If
                Next
                ' Only the first two matching points, in collection order, are used. With fewer
                ' than two, both ends stay at the origin.
                If Points.Count >= 2 Then
                    prevPoint = Points(0)
                    actPoint = Points(1)
                End If
            ElseIf parentRoof.DatenZeichnung.Ausrichtung_grad >= 46 AndAlso parentRoof.DatenZeichnung.Ausrichtung_grad <= 135 Then
                Dim minY As Decimal = Decimal.MaxValue
                For Each pointControl As Controls.Roofpoint In RoofpointsControls
                    If minY > pointControl.positionInMM.Y Then
                        minY = pointControl.positionInMM.Y
                    End If
                Next

                Dim Points As New List(Of PointF)
                For Each pointcontrol As Controls.Roofpoint In RoofpointsControls
                    Dim X As Single
                    Dim Y As Single
                    If Math.Abs(minY - pointcontrol.positionInMM.Y) <= 2 Then
                        X = CSng(((pointcontrol.positionInMM.X / 10) + (Me.RoofpointSize_px * 0.5)) * ScaleFactor + p_OffsetX)
                        Y = CSng(((pointcontrol.positionInMM.Y / 10) + (Me.RoofpointSize_px * 0.5)) * ScaleFactor + p_OffsetY)
                        Points.Add(New PointF(X, Y))
                    End If
                Next
                If Points.Count >= 2 Then
                    prevPoint = Points(0)
                    actPoint = Points(1)
                End If
            End If
        Else
            ' When the system is not crosswise, or the orientation is outside the crosswise range,
            ' the smallest-Y edge is used.
            Dim minY As Decimal = Decimal.MaxValue
            For Each pointControl As Controls.Roofpoint In RoofpointsControls
                If minY > pointControl.positionInMM.Y Then
                    minY = pointControl.positionInMM.Y
                End If
            Next

            Dim Points As New List(Of PointF)
            For Each pointcontrol As Controls.Roofpoint In RoofpointsControls
                Dim XX As Single
                Dim YY As Single
                If Math.Abs(minY - pointcontrol.positionInMM.Y) <= 2 Then
                    XX = CSng(((pointcontrol.positionInMM.X / 10) + (Me.RoofpointSize_px * 0.5)) * ScaleFactor + p_OffsetX)
                    YY = CSng(((pointcontrol.positionInMM.Y / 10) + (Me.RoofpointSize_px * 0.5)) * ScaleFactor + p_OffsetY)
                    Points.Add(New PointF(XX, YY))
                End If
            Next
            If Points.Count >= 2 Then
                prevPoint = Points(0)
                actPoint = Points(1)
            End If
        End If
        ' The line is drawn in the EinteilungFirst colour even when no pair was found.
        drawLineBetween2Points(r_Graphic, prevPoint, actPoint, Colors.EinteilungFirst)
    End Sub

End Class
