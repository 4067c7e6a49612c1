' Handles mouse-up and double-click on the roof drawing, sending each one to whatever element lies
' under the mouse according to the current DachModus, and holds the menu handlers that add and
' remove roof corner points. Both mouse handlers read the m_…UnterMaus fields, which must already
' point at the hit element. Mouse-up also uses m_MarkStartpoint and the mark rectangle.
' Double-click raises WaitingStatusChanged(True) on entry and WaitingStatusChanged(False) before
' each exit shown. ClearRoofpointSpur clears the trace and marking layers and repaints the drawing
' layer from the picture box image.
Imports Galnelio.Dachzeichnung.Controls
Imports System.Drawing.Drawing2D
Imports System.Math
Imports System.Runtime.InteropServices
Imports Galnelio.Dachzeichnung.RoofDesignerModule
Imports Galnelio.Helper

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage





    ''' <summary>
    ''' Each mode has its own priority order, and the first element found consumes the release. In
    ''' ModulEbene a module beats a roof object, which beats drag-marking or moving.
    ''' </summary>
    Private Sub pictureBoxRoof_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim p_MoveDistance_Y As Integer
        Dim p_MoveDistance_X As Integer
        Dim listWegpunkte As List(Of PointF)
        Dim WorldpointA As PointF
        Dim m_MarkRechteck As RectangleF
        Dim keyCode As IntPtr

        Select Case DachModus
            Case enumDachModus.ModulEbene
                If Not m_ModulUnterMaus Is Nothing Then
                    m_ModulUnterMaus.RaiseMouseUp(e)
                ElseIf Not m_DachobjektUnterMaus Is Nothing Then
                    m_DachobjektUnterMaus.RaiseMouseUp(e)
                Else
                    m_MarkRechteck = GetMarkRectangle()
                    ' An empty mark rectangle means no rectangle was dragged, so a left-button
                    ' release is treated as moving the selection from the press point to the
                    ' release point.
                    If Not m_MarkRechteck.IsEmpty Then
                        ' Alle Elemente unter der Markierung selektieren
                        SelectElementsInMarkRectangle()
                    ElseIf e.Button = System.Windows.Forms.MouseButtons.Left Then
                        p_MoveDistance_Y = e.Y - m_MarkStartpoint.Y
                        p_MoveDistance_X = e.X - m_MarkStartpoint.X
                        ' Y is passed before X. For example, a press at (100,50) and a release at
                        ' (130,40) pass -10, then 30.
                        MoveSelectedStructure(p_MoveDistance_Y, p_MoveDistance_X)
                    End If
                End If

            Case enumDachModus.SeitenAnsicht

            Case enumDachModus.GestellsystemEbene
                ' A roof point under the mouse always ends the handler, even when roof points are
                ' not editable, so hooks, rails or construction beneath it are not reached. These
                ' early exits also skip ResetMarkRectangle at the end.
                If Not m_DachpunktUnterMaus Is Nothing Then
                    If parentRoof.DachpunkteBearbeitbar Then
                        m_DachpunktUnterMaus.RaiseMouseUp(e)
                    End If
                    Exit Sub 'Keine weitere Aktion zulassen.
                End If

                If Not m_DachhakenUnterMaus Is Nothing Then
                    m_DachhakenUnterMaus.RaiseMouseUp(e)
                    Exit Sub 'Keine weitere Aktion zulassen.
                End If

                If Not m_SchienenUnterMaus Is Nothing Then
                    m_SchienenUnterMaus.RaiseMouseUp(e)
                    Exit Sub 'Keine weitere Aktion zulassen.
                End If

                If Not m_DachkonstruktionUnterMaus Is Nothing Then
                    m_DachkonstruktionUnterMaus.RaiseMouseUp(e)
                    Exit Sub
                End If

            ' Marked elements are selected here, then their strings. Because this mode is not
            ' excluded from the block after the Select, SelectElementsInMarkRectangle runs a
            ' second time there.
            Case enumDachModus.Strangverschaltung
                m_MarkRechteck = GetMarkRectangle()
                If Not m_MarkRechteck.IsEmpty Then
                    SelectElementsInMarkRectangle()
                    SelectStrangElements()
                End If

            Case enumDachModus.StrangverschaltungVekabelungsEbene
                m_MarkRechteck = GetMarkRectangle()
                If Not m_MarkRechteck.IsEmpty Then
                    SelectAnschlussDosenInMarkRectangle()
                    Invalidate()
                End If

                ' Cables are only drawn with the left button in Wegpunkte mode. A socket under the
                ' mouse with no active cable starts a new cable. Otherwise, a single marked socket
                ' or an active cable adds a waypoint.
                If e.Button = System.Windows.Forms.MouseButtons.Left Then
                    If parentRoof.Modus = enumModusKabelZeichnen.Wegpunkte Then
                        If Not m_AnschlussDoseUnterMaus Is Nothing AndAlso GetAktivesKabel() Is Nothing Then
                            ' Neues Kabel an der Anschlussdose beginnen
                            m_AnschlussDoseUnterMaus.Aktivieren()
                            ' The first waypoint is the location of
                            ' listeSelectiereAnschlussDosen(0), so that list must hold at least
                            ' one socket once Aktivieren has run.
                            WorldpointA = CType(listeSelectiereAnschlussDosen(0).Location, PointF)

                            listWegpunkte = New List(Of PointF)
                            listWegpunkte.Add(WorldpointA)
                            ' The last numeric argument is the ratio of this control's scale
                            ' factor to the parent roof's scale factor. The two offsets are half
                            ' the panel width plus the centimetre offset and the cable pixel
                            ' offset.
                            AddKabel(New Kabel(Me.getNextIDKabel(),
                                               listWegpunkte,
                                               Me,
                                               CDec(Width / 2.0F + m_OffsetXTemp_cm),
                                               CDec(Width / 2.0F + GetKabelOffsetPixel()),
                                               CDec(m_ScaleFactor / parentRoof.ScaleFactor),
                                               enumAnlegeArtDesKabels.Benutzerdefiniert,
                                               enumFormDesKabels.Sonderform))
                            ' The starting socket records the new cable's index, which links the
                            ' socket to the cable just added.
                            listeSelectiereAnschlussDosen(0).SetKabel(GetAktivesKabel().KabelIndex)
                        ElseIf GetAktivesKabel() Is Nothing AndAlso getAnzahlMakierterAnschlussDosen() = 1 Then
                            AddKabelWegpunkt()
                            Invalidate()
                        ElseIf Not GetAktivesKabel() Is Nothing Then
                            AddKabelWegpunkt()
                            Invalidate()
                        End If
                    End If
                End If

        End Select

        ' This covers ModulEbene, SeitenAnsicht and Strangverschaltung. When the view is not
        ' locked and left Ctrl is held, the marked elements are also added to the existing
        ' selection.
        If DachModus <> enumDachModus.GestellsystemEbene AndAlso DachModus <> enumDachModus.StrangverschaltungVekabelungsEbene Then
            m_MarkRechteck = GetMarkRectangle()
            If Not m_MarkRechteck.IsEmpty Then
                SelectElementsInMarkRectangle()
                If Not gesperrt Then
                    ' Linke Strg-Taste gedrückt?
                    keyCode = New IntPtr(162)
                    ' GetAsyncKeyState returns non-zero while the key is held.
                    If GetAsyncKeyState(CType(CInt(keyCode), Keys)) <> CType(0L, IntPtr) Then
                        AddToSelection()
                    End If
                End If
            End If
        End If

        ' Clearing the mark rectangle keeps the next press from reusing the old drag area.
        ResetMarkRectangle()

    End Sub


    ''' <summary>
    ''' MousePosition is in screen coordinates, so PointToClient on the drawing layer converts it
    ''' before a module is placed.
    ''' </summary>
    Private Sub pictureBoxRoof_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim mousPos As Point = New Point()
        mousPos.X = MousePosition.X
        mousPos.Y = MousePosition.Y

        RaiseEvent WaitingStatusChanged(True)

        Select Case DachModus

            Case enumDachModus.ModulEbene
                ' Wenn in den Rahmenbedingungen aktiv
                If m_ModulRasterAktiv Then
                    If Not m_ModulUnterMaus Is Nothing Then
                        m_ModulUnterMaus.Aktivieren()

                        RaiseEvent WaitingStatusChanged(False)
                        Exit Sub
                    Else
                        PlaceModulAt(ZeichenLayer.PointToClient(mousPos))

                        RaiseEvent WaitingStatusChanged(False)
                        Exit Sub 'Keine weitere Aktion zulassen.
                    End If
                End If

                ' Without Ctrl, the current module selection is cleared first. With Ctrl held, the
                ' module is added to the selection.
                If Not m_ModulUnterMaus Is Nothing Then
                    If Not IsControlKeyPressed() Then
                        DeselectAllModul()
                    End If
                    m_ModulUnterMaus.Aktivieren()

                    RaiseEvent WaitingStatusChanged(False)
                    Exit Sub
                End If

                If Not m_DachobjektUnterMaus Is Nothing Then
                    If Not IsControlKeyPressed() Then
                        DeselectAll()
                    End If
                    m_DachobjektUnterMaus.Aktivieren()

                    RaiseEvent WaitingStatusChanged(False)
                    Exit Sub
                End If

            Case enumDachModus.SeitenAnsicht

            Case enumDachModus.Strangverschaltung
                ' Here Ctrl suppresses activation, but the handler still exits without the reset
                ' and redraw.
                If Not m_ModulUnterMaus Is Nothing Then
                    If Not IsControlKeyPressed() Then
                        m_ModulUnterMaus.Aktivieren()
                    End If

                    RaiseEvent WaitingStatusChanged(False)
                    Exit Sub
                End If

            Case enumDachModus.GestellsystemEbene
                If parentRoof.GestellsystemBearbeitbar Then
                    ' When roof points are not editable, a point under the mouse falls through to
                    ' the reset below. Hooks, rails and construction are not tried in that case.
                    If Not m_DachpunktUnterMaus Is Nothing Then
                        If parentRoof.DachpunkteBearbeitbar Then
                            m_DachpunktUnterMaus.Aktivieren()

                            RaiseEvent WaitingStatusChanged(False)
                            Exit Sub
                        End If
                    ElseIf Not m_DachhakenUnterMaus Is Nothing Then
                        m_DachhakenUnterMaus.Aktivieren()

                        RaiseEvent WaitingStatusChanged(False)
                        Exit Sub
                    ElseIf Not m_SchienenUnterMaus Is Nothing Then
                        m_SchienenUnterMaus.Aktivieren()

                        RaiseEvent WaitingStatusChanged(False)
                        Exit Sub
                    ElseIf Not m_DachkonstruktionUnterMaus Is Nothing Then
                        ' Construction that is hidden or not editable is ignored, and the handler
                        ' falls through to the reset.
                        If m_DachkonstruktionUnterMaus.Sichtbar AndAlso m_DachkonstruktionUnterMaus.Bearbeitbar Then
                            m_DachkonstruktionUnterMaus.Aktivieren()

                            RaiseEvent WaitingStatusChanged(False)
                            Exit Sub
                        End If
                    End If
                End If

            Case enumDachModus.StrangverschaltungVekabelungsEbene
                If Not m_AnschlussDoseUnterMaus Is Nothing Then
                    m_AnschlussDoseUnterMaus.Aktivieren()

                    RaiseEvent WaitingStatusChanged(False)
                    Exit Sub
                End If

                If Not m_KabelUnterMaus Is Nothing Then
                    m_KabelUnterMaus.Aktivieren()

                    RaiseEvent WaitingStatusChanged(False)
                    Exit Sub
                End If

        End Select

        ' This is reached only when no element handled the double-click. It clears the hit fields,
        ' refreshes the selection state, redraws and returns focus to the picture box.
        ResetObjekteUnterMaus()
        UpdateSelectionStatus()
        RedrawAll()

        RaiseEvent WaitingStatusChanged(False)

        parentRoof.RoofElemente1.pictureBoxRoof.Focus()

    End Sub


    Private Sub pictureBoxRoof_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The width is recalculated only in ByScale mode when the picture box moves.
        If ByScale Then
            ResizeWidth()
        End If
    End Sub

    ''' <summary>
    ''' Roof corners are stored in cm. The mouse pixel is converted with PixelToMM, divided by 10
    ''' and rounded with CInt, which rounds halves to even, so 1234 mm becomes 123 cm and 1225 mm
    ''' becomes 122 cm.
    ''' </summary>
    Private Sub AddRoofpointItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Die Ecken sind in cm, die Maus in Pixeln der Zeichnung im Zoom.
        AddRoofPoint(New PointF(CInt(PixelToMM(m_MousePosition.X, Me.DrawingOffset.X) / 10), CInt(PixelToMM(m_MousePosition.Y, Me.DrawingOffset.Y) / 10)), -1)
        RaiseDachelementChangedEvent(True)
    End Sub

    Private Sub DeleteRoofpointItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The point removed is the one returned by GetSelectedRoofpoint.
        RemoveRoofPoint(GetSelectedRoofpoint())
    End Sub

    ''' <summary>
    ''' The caller's object is forwarded as the event sender.
    ''' </summary>
    Public Sub RaiseRoofpointDeletedEvent(ByRef sender As Object)
        RaiseEvent RoofpointDeleted(sender, New System.EventArgs)
    End Sub

    Public Sub ClearRoofpointSpur()
        ' Spur leeren, Dachbild neu zeichnen, Markierung leeren
        SpurLayer.LayerGraphics.Clear(SpurLayer.BackColor)
        ' The image is drawn at the negated picture box location so it lines up with the layer
        ' origin. A location of (30,40) draws the image at (-30,-40).
        ZeichenLayer.LayerGraphics.DrawImage(parentRoof.RoofElemente1.pictureBoxRoof.Image, New Point(-parentRoof.RoofElemente1.pictureBoxRoof.Location.X, -parentRoof.RoofElemente1.pictureBoxRoof.Location.Y))
        MarkierungsLayer.LayerGraphics.Clear(MarkierungsLayer.BackColor)
    End Sub
End Class
