' Manages the roof outline of a drawing panel using two collections: the Roofpoint controls in
' m_RoofpointsControls and their coordinates in m_Points, with the selected index in
' m_SelectedRoofpointID. Edits build a candidate PointF array and pass it through some of
' AreRoofpointsClosed, CheckRoofSurface and CheckRoofPoints. m_Points is replaced only after those
' checks accept the candidate. After a change the code calls pointToRoofPoint, SelectRoofpoint and
' SetDachkonstruktion(True) to rebuild the drawing, so these helpers see the updated m_Points.
' RoofPointsSortieren reorders m_Points in place.
Imports Galnelio.Dachzeichnung.Controls

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel

#Region "Fields"

    'Speichert die Dachpunkte als Control

    'speichert die Dachpunkte in Punktform

#End Region

#Region "Methods"

    ''' <summary>
    ''' Empties both collections. Controls are removed from the highest index down so each RemoveAt
    ''' hits an index that still exists. m_Points then becomes a zero-length PointF array rather
    ''' than Nothing, so later Length calls keep working.
    ''' </summary>
    Public Function DeleteRoofPoints() As Boolean

        'Delete all roofpoints

        For id As Integer = m_RoofpointsControls.Count - 1 To 0 Step -1
            m_RoofpointsControls.RemoveAt(id)
        Next

        'keine Dachpunkte mehr vorhanden
        Me.m_Points = DirectCast(Array.CreateInstance(GetType(PointF), 0), PointF())

    End Function

    ''' <summary>
    ''' Clears the controls and returns the index of the marked one. If several are marked, the last
    ''' one wins because the loop keeps overwriting; -1 means none was marked. m_Points is left
    ''' untouched.
    ''' </summary>
    Private Function DeleteAllRoofpoints() As Integer
        'alle Dachpunkte löschen, Nummer des markierten Punktes zurückgeben

        Dim roofpointId As Integer = -1

        For i As Integer = 0 To m_RoofpointsControls.Count - 1
            If m_RoofpointsControls(i).IsMarked Then
                roofpointId = i
            End If
        Next

        m_RoofpointsControls.Clear()

        Return roofpointId

    End Function

    ''' <summary>
    ''' Removes the point at id only if CheckRoofPoints accepts the remaining outline. On refusal it
    ''' returns False and both collections stay as they were. An id that matches no index copies
    ''' every point into temp_points.
    ''' </summary>
    Public Function DeleteRoofPoint(ByVal id As Integer) As Boolean

        'Temporäre Punkteliste erstellen
        Dim temp_points As New List(Of PointF)

        'Punkte ermitteln, die nicht den Zielpunkt (id) enthalten
        For i As Integer = 0 To Me.m_Points.Length() - 1
            If (i = id) Then Continue For

            temp_points.Add(Me.m_Points(i))
        Next

        'Kann der Dachpunkt nicht gelöscht werden?
        If Not Me.CheckRoofPoints(temp_points.ToArray()) Then
            Return False
        End If

        'Zielpunkt löschen
        m_RoofpointsControls.RemoveAt(id)

        'Eigene Punkteliste setzen
        Me.m_Points = temp_points.ToArray()

        ' Selection moves to the previous point: deleting point 2 of four leaves three and selects
        ' 1. Deleting point 0 selects the new point 0, and an empty outline clears the selection.
        If id > 0 And Me.m_Points.Length() > 1 Then
            'Vorherigen Punkt markieren
            Me.SelectRoofpoint(id - 1, False)
        ElseIf m_RoofpointsControls.Count > 0 Then
            'Ersten Punkt markieren
            Me.SelectRoofpoint(0, False)
        Else
            'Es ist kein Punkt markiert
            Me.m_SelectedRoofpointID = -1
        End If

        Me.Invalidate(True)

        'Neu zeichnen mit nummerierung
        Me.SetDachkonstruktion(True)

        Return True

    End Function

    ''' <summary>
    ''' Moves one point to a position given in outline units. With no id and no selection the index
    ''' stays -1, and indexing points at -1 throws.
    ''' </summary>
    Public Sub MoveRoofpointTo(ByVal newPosition As PointF, Optional ByVal roofpointID As Integer = -1)

        'Schalter setzen, damit gezeichnetes Objekt in Shift-Ansicht angepasst wird
        Me.ByShift = True

        'Falls ID nicht angegeben, aktuell ausgewählten Punkt verwenden
        If (roofpointID <= -1) Then roofpointID = Me.m_SelectedRoofpointID

        'Aktuelle Punkte
        Dim points() As PointF = DirectCast(Me.m_Points.Clone(), PointF())

        'Punkt verschieben (X, Y nach PointF aus Point umgerechnet)
        points(roofpointID) = New Point(CInt((newPosition.X + Origin_cm.X) * Zeichung2D_Sqm_cm + Me.Zeichung2D_Size_px / 2 + m_OffsetXTemp_cm), CInt((Origin_cm.Y - newPosition.Y) * Zeichung2D_Sqm_cm + Me.Zeichung2D_Size_px / 2 + m_OffsetYTemp_cm))

        ' points now holds the converted position: X = (X + Origin_cm.X) * Zeichung2D_Sqm_cm +
        ' Zeichung2D_Size_px / 2 + m_OffsetXTemp_cm, Y with the sign flipped, both rounded by
        ' CInt. For example, with Origin (2,3), factor 4, size 200 and zero offsets, (10,5) gives
        ' (148,92). m_Points takes the copy only if all three checks pass.
        If Me.AreRoofpointsClosed(points) Then
            If Me.CheckRoofSurface(points) Then
                If Me.CheckRoofPoints(points) Then

                    'Geänderte Punkte setzen
                    Me.m_Points = points

                    ' Exceptions from this redraw are swallowed, so m_Points keeps the moved point
                    ' even if drawing fails.
                    Try
                        'Neu zeichnen
                        Me.SetDachkonstruktion(True)

                    Catch ex As Exception

                    End Try

                End If
            End If
        End If

        ' From here on the code runs whether or not the move was accepted. pointToRoofPoint
        ' receives the moved position from the copy even when m_Points kept the old one.
        Dim markedID As Integer = Me.m_SelectedRoofpointID

        Me.Invalidate(True)

        Me.pointToRoofPoint(points(roofpointID))

        'Zielpunkt wieder auswählen
        Me.SelectRoofpoint(markedID, False)

        Me.SetDachkonstruktion(True)

        ' Writes back the selection read before the redraws, so the stored index is markedID
        ' whatever SelectRoofpoint and SetDachkonstruktion set in between.
        Me.m_SelectedRoofpointID = markedID

        ' A further SetDachkonstruktion call runs only when ListeDachkonstruktion is still empty
        ' after the previous one.
        If Me.ListeDachkonstruktion.Count = 0 Then
            Me.SetDachkonstruktion(True)
        End If

        Return

    End Sub

    ''' <summary>
    ''' Converts the position exactly as MoveRoofpointTo does and passes it to AddRoofPoint without
    ''' an index, so the point goes after the selected point or at the end. Any exception is
    ''' swallowed.
    ''' </summary>
    Public Sub AddRoofpointTo(ByVal newPosition As PointF, Optional ByVal roofpointID As Integer = -1)

        Try
            'Neuen Punkt an Position hinzufügen
            Me.AddRoofPoint(New Point(CInt((newPosition.X + Origin_cm.X) * Zeichung2D_Sqm_cm + Me.Zeichung2D_Size_px / 2 + m_OffsetXTemp_cm), CInt((Origin_cm.Y - newPosition.Y) * Zeichung2D_Sqm_cm + Me.Zeichung2D_Size_px / 2 + m_OffsetYTemp_cm)))

            'Neu zeichnen
            Me.Invalidate(True)

        Catch ex As Exception

        End Try

        Return

    End Sub

    ''' <summary>
    ''' Inserts a point after index, after the selected point, or at the end. An exact duplicate of
    ''' an existing PointF returns False with no change. Every other path redraws and returns True,
    ''' even when the surface check keeps the old array.
    ''' </summary>
    Public Function AddRoofPoint(ByVal position As PointF, Optional ByVal index As Integer = -1) As Boolean

        'internal Variables
        Dim i As Integer
        Dim newPoints() As System.Drawing.PointF

        'Existiert der Punkt bereits, dann Abbruch
        If Array.IndexOf(m_Points, position) >= 0 Then
            Return False
        End If

        If index >= 0 Then
            'neuen Punkt in der Erfassung einfügen

            newPoints = DirectCast(Array.CreateInstance(GetType(PointF), Me.m_Points.Length() + 1), PointF())

            ' Slots up to index keep their position and later points shift up by one, leaving
            ' index + 1 free: [A,B,C] with index 0 becomes [A,P,B,C].
            For i = 0 To Me.m_Points.Length() - 1
                'vordere Punkte umspeichern
                If i <= index Then
                    'bis Index
                    newPoints(i) = Me.m_Points(i)
                Else
                    'ab Index + 1
                    newPoints(i + 1) = Me.m_Points(i)
                End If
            Next

            newPoints(index + 1) = position

            ' An open outline is accepted as is; a closed one must pass CheckRoofSurface, or
            ' m_Points keeps its old value.
            If AreRoofpointsClosed(newPoints) Then
                'Das Dach ist fertig
                If CheckRoofSurface(newPoints) Then
                    Me.m_Points = newPoints
                End If
            Else
                Me.m_Points = newPoints
            End If

        ElseIf Me.m_SelectedRoofpointID >= 0 Then
            'neuen Punkt hinter dem markierten Punkt einfügen
            index = Me.m_SelectedRoofpointID

            ' Recursing with the selected index reuses the insert branch, placing the point
            ' directly after the selection.
            Return AddRoofPoint(position, index)

        Else
            'neuen Punkt an Erfassung anhängen

            newPoints = DirectCast(Array.CreateInstance(GetType(PointF), Me.m_Points.Length() + 1), PointF())

            For i = 0 To Me.m_Points.Length() - 1
                newPoints(i) = Me.m_Points(i)
            Next

            newPoints(newPoints.Length() - 1) = position

            If AreRoofpointsClosed(newPoints) Then
                'Das Dach ist fertig
                If CheckRoofSurface(newPoints) Then
                    Me.m_Points = newPoints
                End If
            Else
                Me.m_Points = newPoints
            End If
        End If

        pointToRoofPoint(position)

        SetDachkonstruktion(True)

        Return True

    End Function

    ''' <summary>
    ''' Adds an existing Roofpoint control, locking it in GestellsystemEbene mode and unlocking it
    ''' in every other mode before it joins m_RoofpointsControls. Nothing is added to m_Points here.
    ''' </summary>
    Public Sub AddRoofPoint(ByRef rp As Roofpoint)

        If Me.DachModus = enumDachModus.GestellsystemEbene Then
            'Sperre setzen
            rp.Lock(True)
        Else
            'Sperre entsperren
            rp.Lock(False)
        End If

        Me.m_RoofpointsControls.Add(rp)

        Return

    End Sub

    ''' <summary>
    ''' Reorders the final points of m_Points in place. It returns True when any point changed place
    ''' and False otherwise; the Or with punktUmspeichern keeps a True from the first step.
    ''' </summary>
    Private Function RoofPointsSortieren() As Boolean
        'Funktion sortiert das Dach von oben links nach unten rechts

        Dim m As Single
        Dim mVorletzter As Single
        Dim i As Integer
        Dim helppoint As PointF

        Dim sortiert As Boolean = True
        Dim unsortiert As Boolean = False
        Dim punktUmspeichern As Boolean = False 'Boolean zum umspeichern eines Punktes notwendig

#Region "Punkte sortieren schließen"

        'Punkt hinter dem markierten Punkt ans Ende verschieben
        If Me.m_SelectedRoofpointID <> m_Points.Length() - 2 Then
            ' Takes out the point after the selection and appends it at the end: five points with
            ' selection 1 become P0, P1, P3, P4, P2. When the selection is second-to-last, that
            ' point is already last and nothing moves.
            punktUmspeichern = True

            helppoint = m_Points(Me.m_SelectedRoofpointID + 1)

            For i = Me.m_SelectedRoofpointID + 1 To m_Points.Length() - 2
                m_Points(i) = m_Points(i + 1)
            Next i

            m_Points(m_Points.Length() - 1) = helppoint
        End If

        'Steigungen des letzten und vorletzten Punktes zum ersten Punkt
        m = (m_Points(m_Points.Length() - 1).X - m_Points(0).X) / (m_Points(m_Points.Length() - 1).Y - m_Points(0).Y)
        ' m and mVorletzter are dX/dY of the last and second-to-last points, measured from point
        ' 0. Single division does not throw: equal Y gives an infinity, and an identical point
        ' gives NaN, which fails every comparison below and falls to the Else branches.
        mVorletzter = (m_Points(m_Points.Length() - 2).X - m_Points(0).X) / (m_Points(m_Points.Length() - 2).Y - m_Points(0).Y)

        ' The last two points are swapped or kept depending on the signs of both ratios and of the
        ' last point's X offset from point 0. For example, point 0 (0,0) and second-to-last (2,4)
        ' give 0.5; last (3,3) gives 1 with a positive X offset, so m > mVorletzter and the two
        ' points swap.
        If m >= 0 Then
            If mVorletzter >= 0 Then
                If m_Points(m_Points.Length() - 1).X - m_Points(0).X >= 0 Then
                    If m > mVorletzter Then
                        helppoint = m_Points(m_Points.Length() - 2)
                        m_Points(m_Points.Length() - 2) = m_Points(m_Points.Length() - 1)
                        m_Points(m_Points.Length() - 1) = helppoint

                        Return sortiert Or punktUmspeichern
                    Else
                        Return unsortiert Or punktUmspeichern
                    End If
                Else
                    If m > mVorletzter Then
                        Return unsortiert Or punktUmspeichern
                    Else
                        helppoint = m_Points(m_Points.Length() - 2)
                        m_Points(m_Points.Length() - 2) = m_Points(m_Points.Length() - 1)
                        m_Points(m_Points.Length() - 1) = helppoint

                        Return sortiert Or punktUmspeichern
                    End If
                End If
            Else
                If m_Points(m_Points.Length() - 1).X - m_Points(0).X >= 0 Then
                    Return unsortiert Or punktUmspeichern
                Else
                    helppoint = m_Points(m_Points.Length() - 2)
                    m_Points(m_Points.Length() - 2) = m_Points(m_Points.Length() - 1)
                    m_Points(m_Points.Length() - 1) = helppoint

                    Return sortiert Or punktUmspeichern
                End If
            End If
        Else
            ' Handles a negative last ratio. With both ratios negative and the last point right of
            ' point 0, the points swap unless m < mVorletzter; left of point 0, they swap only
            ' when m < mVorletzter.
            If mVorletzter >= 0 Then
                If m_Points(m_Points.Length() - 1).X - m_Points(0).X >= 0 Then
                    helppoint = m_Points(m_Points.Length() - 2)
                    m_Points(m_Points.Length() - 2) = m_Points(m_Points.Length() - 1)
                    m_Points(m_Points.Length() - 1) = helppoint

                    Return sortiert Or punktUmspeichern
                Else
                    Return unsortiert Or punktUmspeichern
                End If
            Else
                If m_Points(m_Points.Length() - 1).X - m_Points(0).X >= 0 Then
                    If m < mVorletzter Then
                        Return unsortiert Or punktUmspeichern
                    Else
                        helppoint = m_Points(m_Points.Length() - 2)
                        m_Points(m_Points.Length() - 2) = m_Points(m_Points.Length() - 1)
                        m_Points(m_Points.Length() - 1) = helppoint

                        Return sortiert Or punktUmspeichern
                    End If
                Else
                    If m < mVorletzter Then
                        helppoint = m_Points(m_Points.Length() - 2)
                        m_Points(m_Points.Length() - 2) = m_Points(m_Points.Length() - 1)
                        m_Points(m_Points.Length() - 1) = helppoint

                        Return sortiert Or punktUmspeichern
                    Else
                        Return unsortiert Or punktUmspeichern
                    End If
                End If
            End If
        End If

#End Region

    End Function

#End Region

End Class
