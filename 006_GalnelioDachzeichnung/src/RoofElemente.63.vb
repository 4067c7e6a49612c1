' Draws the roof's south, west or east eave line, measures the roof's verge height, and handles
' the end of a marking rectangle that is dragged over PV modules and obstruction objects.
' drawSueden finds the outline points on the relevant edge and maps them from millimetres to panel
' pixels with m_ScaleFactor and the given offsets. getOrtsgang_m reads the same roof points to get
' the outline's extent. The two selection methods test ModulMarking against m_ListePVModule and
' ListeStoerObjekte, and the marking state is cleared only under the conditions below.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Helpers

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

    '#Region "Allgemeine Felder"

    '#End Region


    '#Region "Zeichnungs-Methoden"
    ''' <summary>
    ''' Das Dach kann durch Aufständerungen, Verschattungsobjekte etc. verkleinert werden, 
    ''' Methode updateFaktor überprüft das Äußere geschlossene Polygon erneut, bei aufrufen der Methode.
    ''' </summary>
    Public Sub drawSueden(ByRef r_Graphic As Graphics, Optional ByVal p_OffsetX As Single = 0, Optional ByVal p_OffsetY As Single = 0)
        If RoofpointsControls Is Nothing Then Exit Sub
        If RoofpointsControls.Count = 0 Then Exit Sub

        Dim aufstaenderungQuerZumFirst As Boolean = False
        ' aufstaenderungQuerZumFirst starts as False, so the south branch below runs unless a
        ' handler of this event sets it to True.
        RaiseEvent istGestellsystemAufstaenderungQuerZumFirst(Me, Nothing, aufstaenderungQuerZumFirst, CType(parentRoof.DatenZeichnung.Gestellsystem, [Interface].Gestellsystem.IGestellsystem))

        Dim p_Sued As New PointF(0, 0)
        Dim p_WestNord As New PointF(0, 0)

        ' Runs before m_ScaleFactor is read, so the scale is taken from the outline as it is after
        ' the refresh.
        parentRoof.UpdateFactor(True)

        Dim scaleFactor As Decimal
        ' The points are drawn with the drawing scale.
        scaleFactor = CDec(m_ScaleFactor)

        ' The eave is chosen from the orientation. With the flag set, 270 takes the west branch
        ' and 90 the east branch. A value such as 10 or 350 passes this test but matches neither
        ' inner range, so both points stay at (0,0). Without the flag, or for 136 to 225, the
        ' south branch is used.
        If aufstaenderungQuerZumFirst AndAlso (parentRoof.DatenZeichnung.Ausrichtung_grad > 225 OrElse parentRoof.DatenZeichnung.Ausrichtung_grad < 136) Then
            If (parentRoof.DatenZeichnung.Ausrichtung_grad >= 226) AndAlso (parentRoof.DatenZeichnung.Ausrichtung_grad <= 315) Then
                '#Region "West"
                Dim max As Decimal = Decimal.MinValue
                For Each r As Roofpoint In RoofpointsControls
                    If (max < r.positionInMM.X) Then
                        max = r.positionInMM.X
                    End If
                Next

                Dim points As New List(Of PointF)
                Dim PointForX As Single
                Dim PointForY As Single
                For Each r As Roofpoint In RoofpointsControls
                    ' Points within 2 mm of the largest X count as lying on the west edge, which
                    ' allows for small rounding in the outline.
                    If (Math.Abs(max - r.positionInMM.X) <= 2) Then
                        ' Millimetres become centimetres, a margin of half the panel height is
                        ' added, and the sum is scaled. Example: X = 5000 mm, Height = 400, scale
                        ' 0.5, offset 0 gives (500 + 200) × 0.5 = 350.
                        PointForX = (((r.positionInMM.X / 10) + Me.Height * 0.5) * scaleFactor) + p_OffsetX
                        PointForY = (((r.positionInMM.Y / 10) + Me.Height * 0.5) * scaleFactor) + p_OffsetY
                        points.Add(New PointF(PointForX, PointForY))
                    End If
                Next

                ' Only the first two matching points, in list order, become the line's ends. With
                ' fewer than two matches, both ends stay at (0,0).
                If points.Count >= 2 Then
                    p_Sued = points.Item(0)
                    p_WestNord = points.Item(1)
                End If
                '#End Region
            ElseIf (parentRoof.DatenZeichnung.Ausrichtung_grad >= 46) AndAlso (parentRoof.DatenZeichnung.Ausrichtung_grad <= 135) Then
                '#Region "Ost"
                Dim min As Decimal = Decimal.MaxValue
                For Each r As Roofpoint In RoofpointsControls
                    If (min > r.positionInMM.X) Then
                        min = r.positionInMM.X
                    End If
                Next

                Dim points As New List(Of PointF)
                Dim PointForX As Single
                Dim PointForY As Single
                For Each r As Roofpoint In RoofpointsControls
                    ' The east edge uses the smallest X with the same 2 mm tolerance.
                    If (Math.Abs(min - r.positionInMM.X) <= 2) Then
                        PointForX = (((r.positionInMM.X / 10) + Me.Height * 0.5) * scaleFactor) + p_OffsetX
                        PointForY = (((r.positionInMM.Y / 10) + Me.Height * 0.5) * scaleFactor) + p_OffsetY
                        points.Add(New PointF(PointForX, PointForY))
                    End If
                Next

                If points.Count >= 2 Then
                    p_Sued = points.Item(0)
                    p_WestNord = points.Item(1)
                End If
                '#End Region
            End If
        Else
            '#Region "Sued"
            Dim max As Decimal = Decimal.MinValue
            For Each r As Roofpoint In RoofpointsControls
                If (max < r.positionInMM.Y) Then
                    max = r.positionInMM.Y
                End If
            Next

            Dim points As New List(Of PointF)
            Dim PointForX As Single
            Dim PointForY As Single
            For Each r As Roofpoint In RoofpointsControls
                ' The south edge uses the largest Y, because Y grows downward on screen.
                If (Math.Abs(max - r.positionInMM.Y) <= 2) Then
                    PointForX = (((r.positionInMM.X / 10) + Me.Height * 0.5) * scaleFactor) + p_OffsetX
                    PointForY = (((r.positionInMM.Y / 10) + Me.Height * 0.5) * scaleFactor) + p_OffsetY
                    points.Add(New PointF(PointForX, PointForY))
                End If
            Next

            If points.Count >= 2 Then
                p_Sued = points.Item(0)
                p_WestNord = points.Item(1)
            End If
            '#End Region
        End If

        ' With no points found, this draws a zero-length line at the origin.
        drawLineBetween2Points(r_Graphic, p_Sued, p_WestNord, getOTWDrawingPen)
    End Sub
    '#End Region

    Public Function getOrtsgang_m() As Single
        If RoofpointsControls Is Nothing Then
            Return 0
        End If


        ' Only the bounding box of the polygon is used, so the result is the outline's full Y
        ' extent in millimetres.
        Dim gp As New Drawing2D.GraphicsPath()
        Dim points As New List(Of PointF)
        For Each rp As Roofpoint In RoofpointsControls
            points.Add(New PointF(rp.positionInMM.X, rp.positionInMM.Y))
        Next

        gp.AddPolygon(points.ToArray)
        Dim rect As RectangleF = gp.GetBounds
        gp.Dispose()

        ' Converts millimetres to metres. Example: points spanning Y 0 to 6500 return 6.5.
        Return rect.Height / 1000
    End Function

    ''' <summary>
    ''' Returns True on the first module or obstruction that the marking rectangle covers. Modules
    ''' are tested before obstruction objects.
    ''' </summary>
    Private Function istModulOderStoerObjektInAuswahl() As Boolean
        For i As Integer = 0 To m_ListePVModule.Count - 1
            If (draggedOverGraphics(Me, m_ListePVModule(i), ModulMarking)) Then Return True
        Next

        If ListeStoerObjekte IsNot Nothing AndAlso ListeStoerObjekte.Count > 0 Then
            For i As Integer = 0 To ListeStoerObjekte.Count - 1
                If (draggedOverGraphics(Me, ListeStoerObjekte(i), ModulMarking)) Then Return True
            Next
        End If

        Return False
    End Function

    Private Sub checkSelectionAndMarking()
        ' With no marking rectangle there is nothing to check or clear.
        If ModulMarking = RectangleF.Empty Then Return

        'linke Umschalttaste
        Dim keyLShift As IntPtr = New IntPtr(160)

        ' 160 is the Windows virtual-key code for the left Shift key. Bit &H8000 of
        ' GetAsyncKeyState is set while that key is held down.
        If (GetAsyncKeyState(CType(keyLShift.ToInt32(), Keys)).ToInt64() And &H8000L) <> 0 Then

            Dim modulOderStoerObjektSelected As Boolean = False

            ' If there are no divisions and no roof object is selected, the flag stays False and
            ' the marking is dropped below.
            If ListOfDivisonCount > 0 OrElse SelectedDachobjektIndex >= 0 Then
                If ListeStoerObjekte IsNot Nothing Then
                    For Each stoerObjekt_i As Dachobjekt In ListeStoerObjekte
                        If (draggedOverGraphics(Me, stoerObjekt_i, ModulMarking)) Then
                            modulOderStoerObjektSelected = True
                            Exit For
                        End If
                    Next
                End If

                If Not modulOderStoerObjektSelected Then
                    If m_ListePVModule IsNot Nothing Then
                        ' This loop does not exit early. Every module is still tested after a hit.
                        For Each module_i As PVModul In m_ListePVModule
                            If (draggedOverGraphics(Me, module_i, ModulMarking)) Then
                                modulOderStoerObjektSelected = True
                            End If
                        Next
                    End If
                End If
            End If

            ' A Shift-drag that covers nothing resets the marking state and redraws from the roof
            ' picture box image, shifted by that box's location.
            If modulOderStoerObjektSelected = False Then
                ModulMarking = RectangleF.Empty
                m_Marking = False
                'werden selected hell werden unselected
                keyControlGraphicsBoolean(Me.Graphics, parentRoof.RoofElemente1.pictureBoxRoof.Image, New Point(0 - parentRoof.RoofElemente1.pictureBoxRoof.Location.X, 0 - parentRoof.RoofElemente1.pictureBoxRoof.Location.Y))
            End If
        End If

        ' Runs on every call that gets past the first check, whether or not Shift is held.
        clearMarkingRect(Graphics)
    End Sub
End Class
