' Keeps the roof panel's list of disturb objects: it adds new ones with a generated name and ID,
' copies edits onto an existing one, switches all of them on or off, reports the selection and
' deletes the selected ones. Before an edit is applied, the update takes a snapshot with
' toDatenDachzeichnung and then raises the save-step event as either a move or a resize. Adding
' and updating both end by calling UpdateRegion, show any exception in a message box and clear the
' waiting sign. Adding and deleting report the new count and refresh the selection control.
Imports Galnelio.Dachzeichnung.Typ

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

    ''' <summary>
    ''' Copies the data of the changed disturb object onto the existing disturb object
    ''' </summary>
    ''' <param name="pvoNew"></param>
    ''' <param name="pvoOld"></param>
    ''' <remarks></remarks>
    Public Sub UpdatePVDisturbObject(ByRef pvoNew As Controls.Dachobjekt, ByRef pvoOld As Controls.Dachobjekt)

        ' Name and height are copied even when the geometry check below rejects the new shape.
        pvoOld.Name = pvoNew.Name
        pvoOld.Hoehe = pvoNew.Hoehe

        ' Save region before moving
        Dim RegionSave As New Region(Me.Region.GetRegionData())
        RegionSave.Union(pvoOld.GetRealRegion(0.0F, 0.0F))

        Dim myData As New Data.Dachzeichnung
        ' The snapshot is taken before any geometry is copied, so the saved work step holds the
        ' state before the edit.
        myData = toDatenDachzeichnung(myData, True, False)

        ' Geometry is copied only if the new shape fits inside the panel region plus the old
        ' shape; otherwise nothing is saved as a work step.
        If RegionIsInRegion(pvoNew.GetRealRegion(0.0F, 0.0F), RegionSave) Then

            ' The old Tag is kept because the next lines overwrite it, and its points are still
            ' needed to tell a move from a resize.
            Dim tagOld_ As Object = pvoOld.Tag
            pvoOld.Location = pvoNew.Location
            pvoOld.Size = pvoNew.Size
            pvoOld.Region = pvoNew.Region
            pvoOld.intStartLocationX = pvoNew.intStartLocationX
            pvoOld.intStartLocationY = pvoNew.intStartLocationY
            pvoOld.Winkel = pvoNew.Winkel
            pvoOld.Tag = pvoNew.Tag
            pvoOld.OriginalSize = pvoNew.OriginalSize
            pvoOld.OriginalLocation = pvoNew.OriginalLocation

            Me.Invalidate()
            Me.Update()

            ' The reference point is the corner with the smallest X and the largest Y of all
            ' points, independent of their order. Tag must hold a PointF array, or DirectCast throws.
            Dim pointOld_ As New PointF(Single.MaxValue, Single.MinValue)

            For Each point_ As PointF In DirectCast(tagOld_, PointF())
                ' For example, the points (1,5), (3,2) and (0,4) give the reference point (0,5).
                pointOld_ = New PointF(Math.Min(pointOld_.X, point_.X), Math.Max(pointOld_.Y, point_.Y))
            Next

            Dim pointNew_ As New PointF(Single.MaxValue, Single.MinValue)

            For Each point_ As PointF In DirectCast(pvoNew.Tag, PointF())
                pointNew_ = New PointF(Math.Min(pointNew_.X, point_.X), Math.Max(pointNew_.Y, point_.Y))
            Next

            ' A changed reference point is saved as a move; an unchanged one means only the size
            ' changed.
            If pointOld_ <> pointNew_ Then
                If myData IsNot Nothing Then
                    RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.STOEROBJEKT_VERSCHIEBEN, myData)
                End If
            ElseIf myData IsNot Nothing Then
                ' Region is not deleted, contains only dimensions
                RaiseEvent DatenDachzeichungVorNeuemArbeitsschrittSpeichern(Me, ArbeitsSchritte.STOEROBJEKT_GROESSE_ANEDERN, myData)
            End If

        End If

        RegionSave.Dispose()

        Try
            UpdateRegion()
        Catch ex As Exception
            MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
        End Try

        ' Hide Waiting sign
        RaiseEvent WaitingStatusChanged(False)

    End Sub

    ''' <summary>
    ''' Adds new disturb object to the list
    ''' </summary>
    ''' <param name="p_pvo"></param>
    ''' <param name="p_neuEingelesen"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddPVDisturbObject(ByRef p_pvo As Controls.Dachobjekt, Optional ByVal p_neuEingelesen As Boolean = False) As Boolean

        Dim bolReturn As Boolean

        Dim strName As String

        Dim intIndex As Integer

        ' Show Waiting sign
        RaiseEvent WaitingStatusChanged(True)
        Me.Update()

        ' A Nothing object still clears the waiting sign before returning False.
        If p_pvo Is Nothing Then
            RaiseEvent WaitingStatusChanged(False)
            Return False
        End If

        bolReturn = False

        ' Objects that are being read in again return True without a roof check, a name, an ID or
        ' being added to the list.
        If p_neuEingelesen Then
            bolReturn = True
        ElseIf Not RegionIsInRegion(p_pvo.GetRealRegion(0.0F, 0.0F), GetRealRegion()) Then
            ' disturb object is not on the roof
            bolReturn = False
        Else
            If p_pvo.Name = "" Then
                strName = rResolver.GetString("STOEROBJEKT_WITH_ID") & ""

                If m_ListeStoerObjekte Is Nothing Then
                    m_ListeStoerObjekte = New List(Of Controls.Dachobjekt)
                    ' The list is created here, so the Add further down has a list to add to.
                    p_pvo.Name = strName & 1
                ElseIf m_ListeStoerObjekte.Count <= 0 Then
                    p_pvo.Name = strName & 1
                Else
                    intIndex = 1

                    Dim ListIndicies As New List(Of Integer)

                    'look for the next free number
                    For i As Integer = 0 To m_ListeStoerObjekte.Count - 1
                        ' Each match raises intIndex and sets i to -1, so the scan restarts from
                        ' the beginning and skips entries that already matched. For example, with
                        ' the names X1, X3, X2, the matches are X1, then X2, then X3, so the new
                        ' name is X4.
                        If ListIndicies.IndexOf(i) >= 0 Then
                            Continue For
                        ElseIf m_ListeStoerObjekte(i).Name = strName & intIndex Then
                            ListIndicies.Add(i)
                            intIndex += 1
                            i = -1
                        End If
                    Next

                    p_pvo.Name = strName & intIndex
                End If
            End If

            ' The ID is one more than the highest ID in the list.
            p_pvo.ID = getNextIDPVDisturbObject()
            m_ListeStoerObjekte.Add(p_pvo)

            ' Event raisen...
            RaiseEvent eventDachobjektAnzahlChanged(Me, New EventArgs(), m_ListeStoerObjekte.Count)

            Me.Invalidate()
            Me.Refresh()

            bolReturn = True
        End If

        ' This runs even when the object was rejected as lying off the roof.
        Try
            UpdateRegion()
            UpdateDachobjektAuswahlControl()
        Catch ex As Exception
            MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
        End Try

        Me.Invalidate()

        ' Hide Waiting sign
        RaiseEvent WaitingStatusChanged(False)

        Return bolReturn

    End Function


    Public Function getNextIDPVDisturbObject() As Integer

        ' Starting at -1 makes the first ID 0 for an empty list; the IDs 0, 4 and 2 give 5.
        Dim retval As Integer = -1

        'Get highest ID
        For Each stoerObjekt In ListeStoerObjekte
            If stoerObjekt.ID > retval Then
                retval = stoerObjekt.ID
            End If
        Next

        'give back next ID
        Return retval + 1

    End Function


    Public Sub DisableAllStoerobjekte()

        ' Unlike enabling, disabling does not call UpdateRegion.
        For i = 0 To m_ListeStoerObjekte.Count - 1
            m_ListeStoerObjekte.Item(i).AblationActive = False
        Next

    End Sub

    Public Sub EnableAllStoerobjekte()

        For i = 0 To m_ListeStoerObjekte.Count - 1
            m_ListeStoerObjekte.Item(i).AblationActive = True
        Next

        ' UpdateRegion is called only when there is at least one object.
        If m_ListeStoerObjekte.Count > 0 Then
            UpdateRegion()
        End If

    End Sub


    ''' <summary>
    ''' Reports the currently selected roof object
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateSelectedDachobjektChanged(ByRef p_Dachobjekt As Controls.Dachobjekt)

        ' With more than one object selected, the first selected object in list order is reported
        ' instead of the one passed in.
        If Me.NumberOfDisturbObjectsSelected > 1 Then
            For Each stoerobjekt In ListeStoerObjekte
                If stoerobjekt.IsSelected Then
                    RaiseEvent SelectedDachobjektChanged(stoerobjekt)
                    Return
                End If
            Next
        Else
            RaiseEvent SelectedDachobjektChanged(p_Dachobjekt)
        End If
    End Sub

    Public Sub DeleteAllSelectedStoerObjekte()

        Dim update As Boolean

        Dim intIndex As Integer

        ' Nothing is deleted while the drawing is locked.
        If gesperrt Then
            Return
        End If

        update = False

        ' The loop runs backwards so that RemoveAt does not shift entries that have not been
        ' visited yet.
        For intIndex = m_ListeStoerObjekte.Count - 1 To 0 Step -1
            If m_ListeStoerObjekte(intIndex).IsSelected Then
                ' The delete event and the invalidation use the ID and the bounds before the entry
                ' is removed.
                RaiseEvent eventDeleteDisturbobjectByID(Me, Nothing, m_ListeStoerObjekte(intIndex).ID)

                Me.Invalidate(m_ListeStoerObjekte(intIndex).Bounds)

                'Remove Disturbobject from list
                m_ListeStoerObjekte(intIndex) = Nothing
                m_ListeStoerObjekte.RemoveAt(intIndex)

                ' The count event is raised once for each removed object, each time with the count
                ' at that moment.
                RaiseEvent eventDachobjektAnzahlChanged(Me, New EventArgs(), m_ListeStoerObjekte.Count)

                update = True
            End If
        Next

        ' Set Deleted DisturbObjectname to Default "STOEROBJEKT_WITH_ID.."
        ResetDisturbObjectName(0)

        ' The selection rectangle is cleared even if nothing was deleted.
        SelectionRectangle = RectangleF.Empty

        Me.Invalidate()

        If update Then
            UpdateDachobjektAuswahlControl()
        End If

    End Sub

End Class
