' Handles size changes and mouse movement for a roof drawing panel. On resize, each roof
' construction keeps its drawing width and takes the parent's height. On mouse move, the handler
' branches on Modus. With the left button held, it forwards the move to the element already
' recorded as under the mouse, or draws a drag rectangle from m_MarkStartpoint. Without a button,
' it hit-tests the position and refreshes the "under mouse" fields that later moves rely on.
Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

    ''' <summary>
    ''' Keeps each entry's width and replaces its height with the parent's current height, so a
    ''' parent height of 480 yields SizeF(width, 480); this needs Me.Parent to be set.
    ''' </summary>
    Private Sub pictureBoxRoof_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        For i As Integer = 0 To ListeDachkonstruktion.Count - 1 Step 1
            Dim v1 As SizeF = ListeDachkonstruktion(i).GetSizeFinDrawing
            ListeDachkonstruktion(i).SetSizeFinDrawing(New SizeF(v1.Width, CInt(Me.Parent.Height)))
        Next
    End Sub

    ''' <summary>
    ''' The location is stored in both position fields before the mode branch, so every later hit
    ''' test in this handler uses the current point.
    ''' </summary>
    Private Sub pictureBoxRoof_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        m_MousePositionOnRoof = e.Location
        m_MousePosition = e.Location

        Select Case Me.Modus
            Case enumDachModus.Strangverschaltung
                ' In this mode the module under the mouse is re-hit-tested on every move, even
                ' while the button is held; ModulEbene refreshes it only when no button is
                ' pressed.
                Me.m_ModulUnterMaus = Me.GetModulAtPosition(m_MousePositionOnRoof)
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If Me.m_ModulUnterMaus IsNot Nothing Then
                        'Modul zum Aufspannen
                        If Not m_ModulRasterAktiv Then
                            ' Forwarding to the module or roof object is suppressed while
                            ' m_ModulRasterAktiv is true.
                            Me.m_ModulUnterMaus.RaiseMouseMove(e)
                        End If
                    ElseIf Me.m_DachobjektUnterMaus IsNot Nothing Then
                        'Dachobjekt zum Verschieben
                        If Not m_ModulRasterAktiv Then
                            Me.m_DachobjektUnterMaus.RaiseMouseMove(e)
                        End If
                    Else
                        ' The extents are signed: a drag from start point (100,100) to (60,80)
                        ' gives hoehe -20 and breite -40, passed unchanged to
                        ' ZeichneAufspannrahmen.
                        Dim hoehe As Integer = e.Y - m_MarkStartpoint.Y
                        Dim breite As Integer = e.X - m_MarkStartpoint.X
                        Me.ZeichneAufspannrahmen(hoehe, breite)
                    End If
                End If
                Exit Select

            Case enumDachModus.StrangverschaltungVekabelungsEbene
                ' A cable point takes priority, and the connection box is cleared when one is hit,
                ' so at most one of the two fields is set.
                m_KabelUnterMaus = Me.GetKabelPointAtPosition(m_MousePositionOnRoof)
                If m_KabelUnterMaus IsNot Nothing Then
                    m_AnschlussDoseUnterMaus = Nothing
                Else
                    m_AnschlussDoseUnterMaus = Me.GetAnschlussDoseAtPosition(m_MousePositionOnRoof)
                End If
                Me.Parent.Cursor = Me.Cursor
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    Dim hoehe As Integer = e.Y - m_MarkStartpoint.Y
                    Dim breite As Integer = e.X - m_MarkStartpoint.X
                    Me.ZeichneAufspannrahmen(hoehe, breite)
                    ' Returning here skips ShowMesswert and the MassNehmen block below for this
                    ' event.
                    Exit Sub
                End If
                Exit Select

            Case enumDachModus.ModulEbene
                ' The order with the button held is module, then roof object, then the empty-area
                ' rectangle. Here module forwarding is not gated by m_ModulRasterAktiv, unlike in
                ' Strangverschaltung.
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    If Me.m_ModulUnterMaus IsNot Nothing Then
                        'Modul zum Aufspannen
                        Me.m_ModulUnterMaus.RaiseMouseMove(e)
                    ElseIf Me.m_DachobjektUnterMaus IsNot Nothing Then
                        'Dachobjekt zum Verschieben
                        If Not m_ModulRasterAktiv Then
                            Me.m_DachobjektUnterMaus.RaiseMouseMove(e)
                        End If
                    Else
                        Dim hoehe As Integer = e.Y - m_MarkStartpoint.Y
                        Dim breite As Integer = e.X - m_MarkStartpoint.X
                        Me.ZeichneAufspannrahmen(hoehe, breite)
                    End If
                Else
                    'Modulsuche
                    Dim warDachobjekt As Boolean = False
                    ' The module hit test always runs first, so a module overrides any roof object
                    ' at the same point.
                    Me.m_ModulUnterMaus = Me.GetModulAtPosition(m_MousePositionOnRoof)

                    If Me.m_ModulUnterMaus IsNot Nothing Then
                        If Not m_ModulRasterAktiv Then
                            If Me.m_DachobjektUnterMaus IsNot Nothing Then
                                Me.m_DachobjektUnterMaus.RaiseMouseLeave(New EventArgs())
                            End If
                            Me.m_DachobjektUnterMaus = Nothing
                            ' When more than one module is selected, the hover element is cleared
                            ' rather than set to the single module under the mouse.
                            If Me.AnzahlAusgewaehlteModule > 1 Then
                                Me.SetElementUnterMaus(Nothing)
                            Else
                                Me.SetElementUnterMaus(Me.m_ModulUnterMaus)
                            End If
                        End If
                        ' The roof object is cleared whenever a module is hit, even when
                        ' m_ModulRasterAktiv skipped the block above.
                        Me.m_DachobjektUnterMaus = Nothing
                    Else
                        ' warDachobjekt holds whether an object was hovered on the previous move,
                        ' so RaiseMouseEnter fires only on the change from no object to an object.
                        warDachobjekt = Me.m_DachobjektUnterMaus IsNot Nothing
                        Me.m_DachobjektUnterMaus = Me.GetDachobjektAtPosition(m_MousePositionOnRoof)
                        If Not m_ModulRasterAktiv Then
                            If Me.m_DachobjektUnterMaus IsNot Nothing Then
                                If Not warDachobjekt Then
                                    Me.m_DachobjektUnterMaus.RaiseMouseEnter(New EventArgs())
                                End If
                                Me.SetElementUnterMaus(Me.m_DachobjektUnterMaus)
                            Else
                                Me.Parent.Cursor = Me.Cursor
                            End If
                        End If
                    End If

                    ' The tooltip is emptied only when neither a module nor a roof object is under
                    ' the mouse.
                    If Me.m_DachobjektUnterMaus Is Nothing Then
                        If Me.m_ModulUnterMaus Is Nothing Then
                            Me.SetToolTipText("")
                        End If
                    End If
                End If
                Exit Select

            Case enumDachModus.GestellsystemEbene
                If e.Button = Windows.Forms.MouseButtons.Left Then
                    ' With the button held, the first non-null field in the order point, hook,
                    ' rail, construction receives the move.
                    If Me.m_DachpunktUnterMaus IsNot Nothing Then
                        'verschieben eines Punktes
                        If Me.parentRoof.DachpunkteVerschiebbar Then
                            Me.m_DachpunktUnterMaus.RaiseMouseMove(e)
                        End If
                    ElseIf Me.m_DachhakenUnterMaus IsNot Nothing Then
                        'Sonderfall: Maus über Dachhaken (Verlängerungszone)
                        Me.m_DachhakenUnterMaus.RaiseMouseMove(e)
                    ElseIf Me.m_SchienenUnterMaus IsNot Nothing Then
                        'Schienenende
                        Me.m_SchienenUnterMaus.RaiseMouseMove(e)
                    ElseIf Me.m_DachkonstruktionUnterMaus IsNot Nothing Then
                        Me.m_DachkonstruktionUnterMaus.RaiseMouseMove(e)
                    End If
                Else
                    ' When points are not movable, m_DachpunktUnterMaus is not refreshed and keeps
                    ' whatever value it already has.
                    If Me.parentRoof.DachpunkteVerschiebbar Then
                        Me.m_DachpunktUnterMaus = Me.GetDachpunktAtPosition(m_MousePositionOnRoof)
                    End If

                    ' Each hit in this cascade clears every lower-priority field, so at most one
                    ' of point, hook, rail and construction stays set afterwards.
                    If Me.m_DachpunktUnterMaus IsNot Nothing Then
                        Me.m_DachhakenUnterMaus = Nothing
                        Me.m_SchienenUnterMaus = Nothing
                        Me.m_DachkonstruktionUnterMaus = Nothing
                        Me.SetElementUnterMaus(Me.m_DachpunktUnterMaus)
                    Else
                        Me.m_DachhakenUnterMaus = Me.GetDachhakenAtPosition(m_MousePositionOnRoof)
                        If Me.m_DachhakenUnterMaus IsNot Nothing Then
                            Me.m_SchienenUnterMaus = Nothing
                            Me.m_DachkonstruktionUnterMaus = Nothing
                            Me.SetElementUnterMaus(Me.m_DachhakenUnterMaus)
                        Else
                            Me.m_SchienenUnterMaus = Me.GetSchieneAtPosition(m_MousePositionOnRoof)
                            If Me.m_SchienenUnterMaus IsNot Nothing Then
                                Me.m_DachkonstruktionUnterMaus = Nothing
                                Me.SetElementUnterMaus(Me.m_SchienenUnterMaus)
                            Else
                                Me.m_DachkonstruktionUnterMaus = Me.GetDachkonstruktionAtPosition(m_MousePositionOnRoof)
                                If Me.m_DachkonstruktionUnterMaus IsNot Nothing Then
                                    Me.SetElementUnterMaus(Me.m_DachkonstruktionUnterMaus)
                                Else
                                    ' When nothing is hit, the parent shows this panel's cursor.
                                    Me.Parent.Cursor = Me.Cursor
                                End If
                            End If
                        End If
                    End If

                    'Modulsuche
                    Me.m_ModulUnterMaus = Me.GetModulAtPosition(m_MousePositionOnRoof)

                    If Me.m_ModulUnterMaus Is Nothing Then
                        'mit der Mouse über leere Gestellsystemfläche
                        Me.m_ModulUnterMaus = Nothing
                        ' -1 marks "no module field"; otherwise the field is looked up from the
                        ' module's ID.
                        Me.m_ModulfeldID = -1
                    Else
                        'mit der Mouse über ein Modulfeld
                        Me.m_ModulfeldID = Me.GetModulfeldID(Me.m_ModulUnterMaus.ID)
                    End If
                End If
                Exit Select

            ' The side view does no hit testing or forwarding on mouse move.
            Case enumDachModus.SeitenAnsicht
                Exit Select

            Case Else
                Exit Select

        End Select

        ' This runs for every mode after the branch, except when the cabling mode returned early.
        If Me.ShowMassstab Then
            Me.ShowMesswert(sender)
        End If

        ' In measuring mode, a left-button drag draws the rectangle here only for
        ' GestellsystemEbene, because that branch above draws none itself.
        If m_MausAufspannungsModus = enumMausAufspannenModus.MassNehmen Then
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If Me.Modus = enumDachModus.GestellsystemEbene Then
                    Dim hoehe As Integer = e.Y - m_MarkStartpoint.Y
                    Dim breite As Integer = e.X - m_MarkStartpoint.X
                    Me.ZeichneAufspannrahmen(hoehe, breite)
                End If
            End If
        End If
    End Sub

End Class
