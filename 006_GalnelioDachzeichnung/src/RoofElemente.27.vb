' Handles selecting and dragging roof point markers on the drawing panel and passes the resulting
' corner data to the parent roof. SelectRoofpoint records the selected index, which
' SelectedRoofpointShift and UpdateDachAnzeige use to address both the marker controls and the
' corner array m_Points. A shift works on a copy of m_Points and either previews the move or, when
' the drag ends, commits the copy and calls UpdateDachAnzeige. UpdateDachAnzeige reports the
' selected position and, on request, rebuilds and redraws the roof.
#Region "Imports"

Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Typen
Imports Galnelio.Dachzeichnung.Interfaces
Imports Galnelio.Dachzeichnung.Globals

#End Region 'Imports

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

#Region "Felder"

#Region "Delegaten"

#End Region 'Delegaten

#End Region 'Felder

#Region "Methoden"

    Public Overloads Sub SelectRoofpoint(ByVal id As Integer, Optional ByVal updateInfo As Boolean = False)
        '
        '   Höchstens ein Roofpoint ist auf einmal selektiert. Alle anderen sind deselektiert.
        '

        Me.m_SelectedRoofpointID = id
        ' A non-negative id selects only the control at that index. An id at or beyond the count
        ' deselects every control but is still stored as the selection.
        If id >= 0 Then ' speziell nur einen selektieren
            For i As Integer = 0 To m_RoofpointsControls.Count - 1
                If i <> id Then
                    m_RoofpointsControls(i).IsSelected = False
                Else
                    m_RoofpointsControls(i).IsSelected = True
                End If
            Next
        Else ' alle bis auf den letzten deselektieren, der letzte wird selektiert
            ' With a negative id the last control becomes selected, yet m_SelectedRoofpointID
            ' keeps the negative value, so UpdateDachAnzeige takes its no-selection branch. Flags
            ' are written only when they change.
            If m_RoofpointsControls.Count > 0 Then
                For i As Integer = 0 To m_RoofpointsControls.Count - 1
                    If i <> m_RoofpointsControls.Count - 1 Then
                        If m_RoofpointsControls(i).IsSelected = True Then
                            m_RoofpointsControls(i).IsSelected = False
                        End If
                    Else
                        If m_RoofpointsControls(i).IsSelected = False Then
                            m_RoofpointsControls(i).IsSelected = True
                        End If
                    End If
                Next
            End If
        End If
        If updateInfo = True Then
            UpdateDachAnzeige(False)
        End If
        Me.UpdatePunkt2Punkt()
    End Sub

    Public Sub UpdateDachAnzeige(ByVal p_DachNeuInitialisierten As Boolean)
        If Not parentRoof.IsInitialized Then Exit Sub

        ' Example: positionInMM (2500, 1000) with Origin_cm (100, 300) gives ((2500 - 1000) / 10,
        ' (3000 - 1000) / 10) = (150, 200) cm from the origin, with Y turned to grow upwards.
        If Me.m_SelectedRoofpointID >= 0 And m_RoofpointsControls.Count > 0 Then
            RaiseEvent RoofpointPositionChanged(m_RoofpointsControls(Me.m_SelectedRoofpointID).ID, New Point(CInt((m_RoofpointsControls(Me.m_SelectedRoofpointID).positionInMM.X - Origin_cm.X * 10) / 10), CInt((Origin_cm.Y * 10 - m_RoofpointsControls(Me.m_SelectedRoofpointID).positionInMM.Y) / 10)), False)
        Else
            ' Without a selection the event carries the corner count as id, a zero point and True.
            RaiseEvent RoofpointPositionChanged(Me.m_Points.Length, New Point(0, 0), True)
        End If

        ' Only a re-initialising call goes on to rebuild the corners, write the roof data, update
        ' and redraw the roof and raise the area-change event.
        If Not p_DachNeuInitialisierten Then Exit Sub

        ' Die Dachpunkte folgen den Eckpunkten, aus denen die Daten des Daches geschrieben werden.
        Me.SetRoofpoints(False)

        parentRoof.Dachinformation = Me.toDatenDachzeichnung(parentRoof.tempDach, False, True)
        parentRoof.AktualisiereDach(parentRoof.tempDach)
        Me.ZeichneDach(parentRoof.tempDach)

        ' neu anzeigen Dachfläche
        RaiseEvent DachflaechveraendertSich()
    End Sub

    Public Sub SelectedRoofpointShift(ByVal newLocation As PointF, Optional ByVal ende As Boolean = False)
        ' ByShift is set even when the guards below leave early.
        Me.ByShift = True
        If Me.m_SelectedRoofpointID <= -1 Then Exit Sub
        If Me.m_SelectedRoofpointID >= m_RoofpointsControls.Count Then Exit Sub

        ' The candidate corners are a copy, so m_Points stays unchanged until the checks pass and
        ' ende is True.
        Dim newPoints() As PointF = CType(Me.m_Points.Clone, PointF())
        Dim roofpointSquareSide As Single
        roofpointSquareSide = m_RoofpointsControls(Me.m_SelectedRoofpointID).SquareSide

        If Not (newLocation.X < 0) AndAlso Not (newLocation.Y < 0) Then
            If newLocation.X + Me.RoofpointSize_px / 2 <> newPoints(Me.m_SelectedRoofpointID).X Or newLocation.Y + Me.RoofpointSize_px / 2 <> newPoints(Me.m_SelectedRoofpointID).Y Then
                ' The marker lies half its square side before its corner, so the half side comes
                ' off the offset and the point is taken at the marker's centre; the corners are in
                ' cm, PixelToMM gives mm.
                newPoints(Me.m_SelectedRoofpointID) = New Point(CInt(PixelToMM(newLocation.X, Me.DrawingOffset.X - roofpointSquareSide / 2) / 10), CInt(PixelToMM(newLocation.Y, Me.DrawingOffset.Y - roofpointSquareSide / 2) / 10))

                ' A closed contour must be valid and allow the shift, and it commits with
                ' UpdateDachAnzeige(True). An open outline needs only the shift check and commits
                ' with UpdateDachAnzeige(False). Without ende, ShowRoofpointShift only previews
                ' the move.
                Try
                    If AreRoofpointsClosed(newPoints) Then
                        If IsClosedContourValid(newPoints) Then
                            If IsRoofPointShiftPossible(newPoints) Then
                                If ende = True Then
                                    Me.m_Points = newPoints
                                    UpdateDachAnzeige(True)
                                    SetRoofpointLocation(newLocation)
                                    Try
                                        SetDachkonstruktion(True)
                                    Catch ex As Exception
                                        MessageBox.Show("Fehlermeldung: " & ex.Message & "; Stacktrace: " & ex.StackTrace)
                                    End Try
                                    Exit Sub
                                End If
                                ShowRoofpointShift(newLocation, True)
                                Exit Sub
                            End If
                        End If
                    ElseIf IsRoofPointShiftPossible(newPoints) Then
                        If ende = True Then
                            Me.m_Points = newPoints
                            UpdateDachAnzeige(False)
                            SetRoofpointLocation(newLocation)
                            Try
                                SetDachkonstruktion(True)
                            Catch ex As Exception
                                MessageBox.Show("Fehlermeldung: " & ex.Message & "; Stacktrace: " & ex.StackTrace)
                            End Try
                            Exit Sub
                        End If
                        ShowRoofpointShift(newLocation, False)
                        Exit Sub
                    End If
                Catch ex As Exception
                    ' After the message, control falls through to the restore block below.
                    MessageBox.Show("Fehlermeldung: " & ex.Message & "; Stacktrace: " & ex.StackTrace)
                End Try
            End If
        End If

        ' Reached for a negative or unchanged location, a failed check or a caught exception. When
        ' m_SelectedRoofpointPosition differs from the stored corner, that corner is rebuilt from
        ' this position and committed with a full roof update.
        If m_SelectedRoofpointPosition.X <> m_Points(Me.m_SelectedRoofpointID).X Or m_SelectedRoofpointPosition.Y <> m_Points(Me.m_SelectedRoofpointID).Y Then
            newPoints(Me.m_SelectedRoofpointID) = New Point(CInt(PixelToMM(m_SelectedRoofpointPosition.X, Me.DrawingOffset.X + roofpointSquareSide / 2)), CInt(PixelToMM(m_SelectedRoofpointPosition.Y, Me.DrawingOffset.Y + roofpointSquareSide / 2)))
            updateDatagrid()
            Me.m_Points = newPoints
            UpdateDachAnzeige(True)
            SetRoofpointLocation(m_SelectedRoofpointPosition)
            Try
                SetDachkonstruktion(True)
            Catch ex As Exception
                MessageBox.Show("Fehlermeldung: " & ex.Message & "; Stacktrace: " & ex.StackTrace)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns the index of the marker with the greatest millimetre Y, with ties going to the
    ''' smaller X. With no markers the result is 0.
    ''' </summary>
    Public Function GetUntestePunktID() As Integer
        Dim maxY As Single
        GetUntestePunktID = 0
        For index As Integer = 0 To Me.RoofpointsControls.Count - 1
            If index = 0 Then
                maxY = Me.RoofpointsControls(0).positionInMM.Y
            ElseIf Me.RoofpointsControls(index).positionInMM.Y > maxY Then
                GetUntestePunktID = index
                maxY = Me.RoofpointsControls(index).positionInMM.Y
            ElseIf Me.RoofpointsControls(index).positionInMM.Y = maxY Then
                If Me.RoofpointsControls(index).positionInMM.X < Me.RoofpointsControls(GetUntestePunktID).positionInMM.X Then
                    GetUntestePunktID = index
                End If
            End If
        Next
    End Function

#End Region 'Methoden

End Class 'RoofElemente
