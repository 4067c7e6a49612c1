' Handles dragging a PV module control across the roof drawing, plus its context-menu actions for
' the module grid. Modul_MouseMove builds a preview offset and passes it to ShowModulverschiebung.
' With the grid active, the offset comes from getPositionForRaster; with only snapping on, it
' moves in half-module steps; otherwise it is the raw cursor offset. pictureBox_MouseUp then
' commits the move, either by placing the module on the grid point or by calling
' SelectedModulShiftStart with the offset in raster units. Both handlers share m_Clicked,
' pvmPositionForRaster, oldMouselocationInRaster and lastOffsetX/Y, which MouseUp empties so the
' next drag starts from empty values.
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio
Imports Galnelio.Dachzeichnung.Data.Dachzeichnung

Namespace Controls

    Partial Public Class PVModul
        Inherits Controls.Item



        ''' <summary>
        ''' Commits a drag started while m_Clicked is set, using the raster state that
        ''' Modul_MouseMove left behind; without a drag it only checks connection handles.
        ''' </summary>
        Private Sub pictureBox_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim deltaX, deltaY As Single
            deltaX = 0
            deltaY = 0

            If m_Clicked Then
                Try
                    Dim m As New Galnelio.Dachzeichnung.Data.Dachzeichnung
                    ' The new Dachzeichnung is filled by createAddIn before any mode check and is
                    ' only used as the last argument of SelectedModulShiftStart.
                    m = parentRoofElemente.createAddIn(m, True, False)

                    If parentRoofElemente.ModulRasterAktiv Then
                        ' With the grid active, an offset is computed only when snapping is off or
                        ' no grid position was found; otherwise both deltas stay 0 and the grid
                        ' placement below takes over.
                        If Not parentRoofElemente.SnapToModulRaster OrElse pvmPositionForRaster.IsEmpty Then
                            deltaX = Me.Location.X + e.X - oldMouselocation.X
                            deltaY = Me.Location.Y + e.Y - oldMouselocation.Y
                        End If
                    ElseIf parentRoofElemente.SnapToModulRaster Then
                        'snaps mouseposition to modulraster
                        If pvmPositionForRaster.IsEmpty Then
                            deltaX = 0
                        ElseIf oldMouselocationInRaster.X > Me.Location.X Then
                            ' Both unequal cases give pvmPositionForRaster minus Location, which
                            ' equals the last offset the preview showed; if the anchor equals
                            ' Location on an axis, that delta stays 0.
                            deltaX = pvmPositionForRaster.X - Me.Location.X
                        ElseIf oldMouselocationInRaster.X < Me.Location.X Then
                            deltaX = pvmPositionForRaster.X - Me.Location.X
                        End If

                        If pvmPositionForRaster.IsEmpty Then
                            deltaY = 0
                        ElseIf oldMouselocationInRaster.Y > Me.Location.Y Then
                            deltaY = pvmPositionForRaster.Y - Me.Location.Y
                        ElseIf oldMouselocationInRaster.Y < Me.Location.Y Then
                            deltaY = pvmPositionForRaster.Y - Me.Location.Y
                        End If
                    Else
                        deltaX = Me.Location.X + e.X - oldMouselocation.X
                        deltaY = Me.Location.Y + e.Y - oldMouselocation.Y
                    End If

                    If parentRoofElemente.ModulRasterAktiv AndAlso parentRoofElemente.SnapToModulRaster AndAlso Not pvmPositionForRaster.IsEmpty Then
                        'Modul auf die Rasterposition setzen
                        parentRoofElemente.hasLastMouseActionOnlyMoved = False
                        ' The move skips SelectedModulShiftStart: the module is set straight onto
                        ' the grid point in pixels and in mm, then the parent is marked changed
                        ' and repainted.
                        deltaX = pvmPositionForRaster.X - Me.Location.X
                        deltaY = pvmPositionForRaster.Y - Me.Location.Y
                        Me.Location = pvmPositionForRaster
                        Me.LocationInMM = pvmPositionForRasterInMM
                        parentRoofElemente.SendNextRecalcToBack()
                        parentRoofElemente.hasChanged = True
                        parentRoofElemente.UpdateModulInfo(Me)
                        parentRoofElemente.Invalidate()
                    ElseIf Not m_Shiftflag And (deltaX <> 0 Or deltaY <> 0) Then
                        'Modul verschoben
                        m_Shiftflag = True
                        ' m_Shiftflag is True while the shift runs, so a MouseUp reaching this
                        ' check meanwhile skips it. Pixel deltas are divided by raster, e.g. 30 px
                        ' at raster 10 gives 3.
                        parentRoofElemente.SelectedModulShiftStart(deltaX / parentRoofElemente.raster, deltaY / parentRoofElemente.raster, 0, 0, m)
                        m_Shiftflag = False
                        parentRoofElemente.UpdateModulInfo(Me)
                    End If
                Catch ex As Exception
                End Try

                ' These lines sit outside the Try, so the drag state ends and the cursor resets
                ' even when the commit threw.
                m_Clicked = False
                parentRoofElemente.Cursor = Cursors.Default
            ElseIf parentRoofElemente.DachModus <> enumDachModus.GestellsystemEbene Then
                Dim kvr As RectangleF = parentRoofElemente.KontaktverbindungRect
                If kvr.IsEmpty = False Then
                    parentRoofElemente.prüfeVerbindungsHandles()
                End If
            End If

            ' Clearing these values is what lets Modul_MouseMove pick a new anchor and start
            ' position on the next snap drag.
            oldMouselocationInRaster = Point.Empty
            pvmPositionForRaster = Point.Empty
            lastOffsetX = 0
            lastOffsetY = 0
            parentRoofElemente.ModulVerbindungModus = False
        End Sub

        Private Sub repositionModulraster(offsetX_cm As Integer, offsetY_cm As Integer)
            ' Offsets come in cm and are multiplied by 10 to match LocationInMM. For example,
            ' position (1000, 2000) with offset (5, -3) gives a grid base of (1050, 1970), after
            ' which everything is recalculated.
            parentRoofElemente.setGridBase(New Point(Me.LocationInMM.X + offsetX_cm * 10, Me.LocationInMM.Y + offsetY_cm * 10))
            parentRoofElemente.parentRoof.everythingNeedsRecalc()
            parentRoofElemente.RecalcModule()
        End Sub

        Public Overrides Sub MoveCoordinateItem_Click(ByVal sender As Object, ByVal e As EventArgs)
            Try
                ' Converts mm to cm by dividing by 10 and uses the corner at Y plus the module
                ' height. For example, (1200, 3400) with height 1700 gives (120, 510).
                parentRoofElemente.MoveCoordinateToRealPosition(New PointF(Me.LocationInMM.X / 10, (Me.LocationInMM.Y + Me.sizeInMM.Height) / 10))
            Catch ex As Exception
            End Try
        End Sub


        Private Sub rasterAktivierenItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim boxedAddInData As New Galnelio.Dachzeichnung.Data.Dachzeichnung

            ' Activation passes the add-in from the roof's createAddIn, False and this module;
            ' deactivation below passes Nothing, True and Nothing.
            parentRoofElemente.ModulRaster(parentRoofElemente.parentRoof.createAddIn(boxedAddInData, True, False), False, Me)
        End Sub

        Private Sub rasterDeaktivierenItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            parentRoofElemente.ModulRaster(Nothing, True, Nothing)
        End Sub

        Private Sub rasterModulEntfernen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            parentRoofElemente.ModulRasterEntfernen(Me.Info)
        End Sub

        Private Sub propertyItemItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        End Sub

        ''' <summary>
        ''' Runs on every mouse move. During a drag it only previews the offset; nothing is
        ''' committed until pictureBox_MouseUp.
        ''' </summary>
        Public Sub Modul_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            Dim deltaX, deltaY As Single
            Dim offsetX, offsetY As Integer
            Dim width, height As Single

            If parentRoofElemente Is Nothing Then Exit Sub

            'bei Strangverschaltung nix machen
            If parentRoofElemente.DachModus = enumDachModus.StrangverschaltungVekabelungsEbene Then Exit Sub

            If m_Clicked Then
                parentRoofElemente.Cursor = Cursors.SizeAll

                If parentRoofElemente.ModulRasterAktiv Then
                    'store the raster position of current module
                    pvmPositionForRaster = Me.getPositionForRaster()
                    If pvmPositionForRaster.IsEmpty Then
                        parentRoofElemente.hasLastMouseActionOnlyMoved = False
                        deltaX = Me.Location.X + e.X - oldMouselocation.X
                        ' This is the module location plus the cursor position inside it, minus
                        ' oldMouselocation. For example, (200,100) plus (15,20) minus (210,110)
                        ' gives (5,10).
                        deltaY = Me.Location.Y + e.Y - oldMouselocation.Y
                        If parentRoofElemente.ShowVerschiebungsInfo Then
                            ' CInt rounds half to even, so 45 px at raster 10 shows 4, not 5.
                            Me.zeigeVerschiebung(CInt(deltaX / parentRoofElemente.raster), CInt(deltaY / parentRoofElemente.raster))
                        End If
                    Else
                        ' The flag is True only when a grid position was found; MouseUp sets it
                        ' back to False when it places the module.
                        parentRoofElemente.hasLastMouseActionOnlyMoved = True
                        deltaX = pvmPositionForRaster.X - Me.Location.X
                        deltaY = pvmPositionForRaster.Y - Me.Location.Y
                    End If

                    'paint new
                    parentRoofElemente.ShowModulverschiebung(deltaX, deltaY)

                ElseIf parentRoofElemente.SnapToModulRaster Then
                    ' The first snap move anchors at the cursor, and the module's own location is
                    ' the starting grid point.
                    If oldMouselocationInRaster.IsEmpty Then
                        oldMouselocationInRaster = e.Location
                        firstMouselocationInRaster = oldMouselocationInRaster
                    End If

                    If pvmPositionForRaster.IsEmpty Then
                        pvmPositionForRaster = Me.Location
                    End If

                    ' Starting from the last offsets keeps the preview steady when the cursor
                    ' stays within half a module of the anchor.
                    offsetX = lastOffsetX
                    offsetY = lastOffsetY

                    'um halbe Modulbreiten einrasten
                    If e.X >= oldMouselocationInRaster.X + Me.Width / 2 Then
                        ' Steps at most one half width per event. For example, with Width 60 and
                        ' anchor 10, a cursor at 45 reaches 40, so the position grows by 30 and
                        ' the anchor moves to 40. With an odd width, CInt's half-to-even rounding
                        ' can make steps alternate between, e.g., 30 and 31.
                        pvmPositionForRaster.X = CInt(pvmPositionForRaster.X + Me.Width / 2)
                        offsetX = pvmPositionForRaster.X - Me.Location.X
                        oldMouselocationInRaster.X = CInt(oldMouselocationInRaster.X + Me.Width / 2)
                    ElseIf e.X <= oldMouselocationInRaster.X - Me.Width / 2 Then
                        pvmPositionForRaster.X = CInt(pvmPositionForRaster.X - Me.Width / 2)
                        offsetX = pvmPositionForRaster.X - Me.Location.X
                        oldMouselocationInRaster.X = CInt(oldMouselocationInRaster.X - Me.Width / 2)
                    End If

                    'um halbe Modulhöhen einrasten
                    If e.Y >= oldMouselocationInRaster.Y + Me.Height / 2 Then
                        pvmPositionForRaster.Y = CInt(pvmPositionForRaster.Y + Me.Height / 2)
                        offsetY = pvmPositionForRaster.Y - Me.Location.Y
                        oldMouselocationInRaster.Y = CInt(oldMouselocationInRaster.Y + Me.Height / 2)
                    ElseIf e.Y <= oldMouselocationInRaster.Y - Me.Height / 2 Then
                        pvmPositionForRaster.Y = CInt(pvmPositionForRaster.Y - Me.Height / 2)
                        offsetY = pvmPositionForRaster.Y - Me.Location.Y
                        oldMouselocationInRaster.Y = CInt(oldMouselocationInRaster.Y - Me.Height / 2)
                    End If

                    ' MouseUp recomputes the same offset from pvmPositionForRaster, so these
                    ' values only feed the next move event.
                    lastOffsetX = offsetX
                    lastOffsetY = offsetY

                    If parentRoofElemente.ShowVerschiebungsInfo Then
                        Me.zeigeVerschiebung(CInt(offsetX / parentRoofElemente.raster), CInt(offsetY / parentRoofElemente.raster))
                    End If

                    'paint new
                    parentRoofElemente.ShowModulverschiebung(offsetX, offsetY)

                Else
                    ' Despite their names, width and height hold the free drag offset, computed
                    ' the same way as in the grid branch.
                    width = Me.Location.X + e.X - oldMouselocation.X
                    height = Me.Location.Y + e.Y - oldMouselocation.Y

                    If parentRoofElemente.ShowVerschiebungsInfo Then
                        Me.zeigeVerschiebung(CInt(width / parentRoofElemente.raster), CInt(height / parentRoofElemente.raster))
                    End If

                    'paint new
                    parentRoofElemente.ShowModulverschiebung(width, height)
                End If

            Else
                ' The cursor point is converted from this control's coordinates to the parent's by
                ' adding Left and Top.
                parentRoofElemente.SetKontactverbindingendpunkt(New Point(e.Location.X + Me.Left, e.Location.Y + Me.Top))

                'bei GestellsystemEbene nix machen
                If parentRoofElemente.DachModus <> enumDachModus.GestellsystemEbene AndAlso e.Button = MouseButtons.Left Then
                    Dim mouseDeltaY As Integer = 0
                    Dim mouseDeltaX As Integer = 0
                    ' ZeigeAuswahlrahmen takes the Y delta before the X delta.
                    mouseDeltaY = e.Y - parentRoofElemente.MouseDownLocation.Y
                    mouseDeltaX = e.X - parentRoofElemente.MouseDownLocation.X
                    parentRoofElemente.ZeigeAuswahlrahmen(mouseDeltaY, mouseDeltaX)
                End If
            End If
        End Sub

    End Class

End Namespace
