' Turns keyboard hotkeys and clicks on the roof drawing panel into edits, with the active
' DachModus deciding what each key acts on. Depending on that mode, HotKeyHandlung moves the
' selection on, zooms, toggles how a mouse drag is read, deletes the selection, or moves the
' selected roof point, modules or rack by one parentRoof.Spacing step. Mouse events from the
' border and out-of-roof picture boxes are passed to the panel's own RoofElemente_* handlers with
' pictureBoxRoof as sender, so each area runs the same mouse logic. Click handlers act on the
' module or junction box under the mouse, or select the LED field of the border LED module.
Option Explicit On
Option Strict On
Option Infer Off


Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Typ

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel



#Region "Tastaturkommandos"

    ''' <summary>
    ''' Takes a HotKeys id and runs the action for it in the current mode; an id with no matching
    ''' Case does nothing.
    ''' </summary>
    Public Sub HotKeyHandlung(ByVal p_HotKeyID As String)

        Select Case p_HotKeyID
            ' In the rack layer or in wiring mode, Tab steps to the next element, and in the
            ' cabling layer it also steps to the next cable point; in any other mode it steps to
            ' the next module.
            Case HotKeys.Tab
                If Me.DachModus = enumDachModus.GestellsystemEbene OrElse Me.istVerschaltungsModus Then
                    Try
                        Me.naechstesElementSelektieren()
                        If Me.DachModus = enumDachModus.StrangverschaltungVekabelungsEbene Then
                            Me.naechstenKabelpunktSelektieren()
                        End If
                    Catch ex As Exception
                        ' Exceptions are shown to the user with their stack trace rather than
                        ' thrown, so one failing hotkey does not abort the key handling.
                        MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                    End Try
                Else
                    Try
                        Me.naechstesModulSelektieren()
                    Catch ex As Exception
                        MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                    End Try
                End If

            ' The three zoom keys only act while this panel has focus, so the same key pressed
            ' while another control has focus does not zoom the drawing.
            Case HotKeys.ZoomIn
                If Me.Focused Then
                    Me.zoomIn_ContextMenueClick(Me, EventArgs.Empty)
                End If

            Case HotKeys.ZoomOut
                If Me.Focused Then
                    Me.zoomOut_ContextMenueClick(Me, EventArgs.Empty)
                End If

            Case HotKeys.ZoomFeldAuswaehlen
                If Me.Focused Then
                    Me.ZoomFeldAuswaehlen()
                End If

            ' Toggles how a mouse drag is read: selecting an area becomes taking a measurement,
            ' and any other mode becomes selecting an area.
            Case HotKeys.SelectFeldAufspannen
                If m_MausAufspannungsModus = enumMausAufspannenModus.FlaecheAuswaehlen Then
                    m_MausAufspannungsModus = enumMausAufspannenModus.MassNehmen
                Else
                    m_MausAufspannungsModus = enumMausAufspannenModus.FlaecheAuswaehlen
                End If

            Case HotKeys.Delete
                ' Roof points are only deleted when no rack and no rail is selected, so the key
                ' deletes those selections first rather than the roof outline.
                If Me.DachModus = enumDachModus.GestellsystemEbene Then
                    If Me.AnzahlSelektierteGestelle = 0 AndAlso Me.AnzahlSelektierteSchienen = 0 Then
                        Try
                            ' Deletes only the first roof point that belongs to the selected roof
                            ' element, so each key press removes at most one point.
                            For intJ As Integer = 0 To Me.m_RoofpointsControls.Count - 1
                                If m_RoofpointsControls(intJ).gehoertZuSelectedRoofElement Then
                                    m_RoofpointsControls(intJ).loeschen()
                                    Exit For
                                End If
                            Next
                        Catch ex As Exception
                            MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                        End Try
                    End If
                ElseIf Me.DachModus = enumDachModus.StrangverschaltungVekabelungsEbene Then
                    Try
                        Me.deleteSelectedKabel(True)
                    Catch ex As Exception
                        MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                    End Try
                Else
                    ' The two deletes have separate Try blocks, so a failure deleting modules
                    ' still lets the selected obstacles be deleted.
                    Try
                        Me.DeleteAllSelectedModule()
                    Catch ex As Exception
                        MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                    End Try
                    Try
                        Me.DeleteAllSelectedStoerObjekte()
                    Catch ex As Exception
                        MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                    End Try
                End If

            Case HotKeys.MoveRight
                If Me.DachModus = enumDachModus.GestellsystemEbene Then
                    ' A negative m_SelectedRoofpointID means no roof point is selected, and the
                    ' key then does nothing in the rack layer.
                    If Me.m_SelectedRoofpointID >= 0 Then
                        Try
                            ' m_Points are in scaled drawing coordinates, so the step is Spacing
                            ' times ScaleFactor, rounded by CInt. For example, Spacing 10 and
                            ' ScaleFactor 0.25 give 2.5, which CInt rounds to 2 pixels to the
                            ' right.
                            Me.SelectedRoofpointShift(New Point(CInt(Me.m_Points(Me.m_SelectedRoofpointID).X + parentRoof.Spacing * Me.ScaleFactor), CInt(Me.m_Points(Me.m_SelectedRoofpointID).Y)), True)
                        Catch ex As Exception
                            MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                        End Try
                    End If
                ElseIf Not Me.istVerschaltungsModus Then
                    If getSelectedPVModule().Count > 0 Then
                        Me.SelectedModulShiftStart(parentRoof.Spacing, 0, 0, 0, Nothing)
                    ElseIf Me.GestellObjekt IsNot Nothing Then
                        Me.selectedRoofIndexshiftStart(parentRoof.Spacing, 0)
                    End If
                End If

            Case HotKeys.MoveLeft
                ' Same as MoveRight with the X step negated.
                If Me.DachModus = enumDachModus.GestellsystemEbene Then
                    If Me.m_SelectedRoofpointID >= 0 Then
                        Try
                            Me.SelectedRoofpointShift(New Point(CInt(Me.m_Points(Me.m_SelectedRoofpointID).X - parentRoof.Spacing * Me.ScaleFactor), CInt(Me.m_Points(Me.m_SelectedRoofpointID).Y)), True)
                        Catch ex As Exception
                            MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                        End Try
                    End If
                ElseIf Not Me.istVerschaltungsModus Then
                    If getSelectedPVModule().Count > 0 Then
                        Me.SelectedModulShiftStart(-parentRoof.Spacing, 0, 0, 0, Nothing)
                    ElseIf Me.GestellObjekt IsNot Nothing Then
                        Me.selectedRoofIndexshiftStart(-parentRoof.Spacing, 0)
                    End If
                End If

            Case HotKeys.MoveDown
                ' In the rack layer this key subtracts the scaled step from the point's Y.
                If Me.DachModus = enumDachModus.GestellsystemEbene Then
                    If Me.m_SelectedRoofpointID >= 0 Then
                        Try
                            Me.SelectedRoofpointShift(New Point(CInt(Me.m_Points(Me.m_SelectedRoofpointID).X), CInt(Me.m_Points(Me.m_SelectedRoofpointID).Y - parentRoof.Spacing * Me.ScaleFactor)), True)
                        Catch ex As Exception
                            MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                        End Try
                    End If
                ElseIf Not Me.istVerschaltungsModus Then
                    ' Y waechst in der Zeichnung nach unten (mm von oben, wie beim Ziehen): unten ist +Spacing.
                    If getSelectedPVModule().Count > 0 Then
                        Me.SelectedModulShiftStart(0, parentRoof.Spacing, 0, 0, Nothing)
                    ElseIf Me.GestellObjekt IsNot Nothing Then
                        ' The rack shift is passed the opposite Y sign to the module shift for the
                        ' same key.
                        Me.selectedRoofIndexshiftStart(0, -parentRoof.Spacing)
                    End If
                End If

            Case HotKeys.MoveUp
                ' In the rack layer this key adds the scaled step to the point's Y; the module and
                ' rack shifts below mirror the MoveDown signs.
                If Me.DachModus = enumDachModus.GestellsystemEbene Then
                    If Me.m_SelectedRoofpointID >= 0 Then
                        Try
                            Me.SelectedRoofpointShift(New Point(CInt(Me.m_Points(Me.m_SelectedRoofpointID).X), CInt(Me.m_Points(Me.m_SelectedRoofpointID).Y + parentRoof.Spacing * Me.ScaleFactor)), True)
                        Catch ex As Exception
                            MessageBox.Show("" & ex.Message & "" & ex.StackTrace)
                        End Try
                    End If
                ElseIf Not Me.istVerschaltungsModus Then
                    If getSelectedPVModule().Count > 0 Then
                        Me.SelectedModulShiftStart(0, -parentRoof.Spacing, 0, 0, Nothing)
                    ElseIf Me.GestellObjekt IsNot Nothing Then
                        Me.selectedRoofIndexshiftStart(0, parentRoof.Spacing)
                    End If
                End If

        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Clicks act only when klickModusKabelzeichnung allows it. In the module and string wiring
    ''' modes they go to the module under the mouse, and in the cabling layer to the junction box
    ''' under the mouse. Nothing happens when nothing is under the mouse.
    ''' </summary>
    Private Sub pictureBoxRoof_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me.DachModus = enumDachModus.ModulEbene OrElse Me.DachModus = enumDachModus.Strangverschaltung Then
            If klickModusKabelzeichnung() Then
                If Me.m_ModulUnterMaus IsNot Nothing Then
                    Me.m_ModulUnterMaus.onClick()
                    If Me.DachModus = enumDachModus.Strangverschaltung Then
                        ' In string wiring mode the module click can change which modules are
                        ' connected, so the wiring is refreshed right after it.
                        Me.StrangverschaltungAktualisieren()
                    End If
                End If
            End If

        ElseIf Me.DachModus = enumDachModus.StrangverschaltungVekabelungsEbene Then
            ' Vordefinierter Kabeldoseanschluß
            If klickModusKabelzeichnung() OrElse Me.parentRoof.ModusKabelZeichnen = enumModusKabelZeichnen.VordefinierteKabel Then
                If m_AnschlussDoseUnterMaus IsNot Nothing Then
                    m_AnschlussDoseUnterMaus.onClick()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' A click on the border selects the LED field only when parentRoof has a border LED module.
    ''' </summary>
    Private Sub pictureBoxRand_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.parentRoof.RandLEDModul IsNot Nothing Then
            Me.parentRoof.RandLEDModul.selectLEDField()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the out-of-roof double-click, the border forwards a double-click only while
    ''' parentRoof reports the border as editable.
    ''' </summary>
    Private Sub pictureBoxRand_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.parentRoof.IsRandBearbeitbar Then
            Me.RoofElemente_DoubleClick(Me.pictureBoxRoof, e)
        End If
    End Sub

    ''' <summary>
    ''' The border's mouse events are forwarded with pictureBoxRoof as sender, so the shared handler
    ''' treats them as events on the roof picture box.
    ''' </summary>
    Private Sub pictureBoxRand_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.RoofElemente_MouseDown(Me.pictureBoxRoof, e)
    End Sub

    Private Sub pictureBoxRand_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.RoofElemente_MouseUp(Me.pictureBoxRoof, e)
    End Sub

    Private Sub pictureBoxRand_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.RoofElemente_MouseMove(Me.pictureBoxRoof, e)
    End Sub

    ''' <summary>
    ''' Events from outside the roof are forwarded to the roof handlers the same way, without any
    ''' extra condition.
    ''' </summary>
    Private Sub pictureBoxOutOfRoof_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.RoofElemente_DoubleClick(Me.pictureBoxRoof, e)

    End Sub

    Private Sub pictureBoxOutOfRoof_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.RoofElemente_MouseDown(Me.pictureBoxRoof, e)

    End Sub

    Private Sub pictureBoxOutOfRoof_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.RoofElemente_MouseUp(Me.pictureBoxRoof, e)

    End Sub

    Private Sub pictureBoxOutOfRoof_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Me.RoofElemente_MouseMove(Me.pictureBoxRoof, e)

    End Sub


    ''' <summary>
    ''' With a border LED module present, a click outside the roof selects its LED field and calls
    ''' selectModuls with empty-rectangle and zero-point arguments; without one the click does
    ''' nothing.
    ''' </summary>
    Private Sub pictureBoxOutOfRoof_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim leeresRechteck As RectangleF

        If Me.parentRoof.RandLEDModul IsNot Nothing Then
            Me.parentRoof.RandLEDModul.selectLEDField()
            Me.selectModuls(RectangleF.Empty)
            Me.selectModuls(leeresRechteck)
            Me.selectModuls(0, 0)
        End If

    End Sub


End Class
