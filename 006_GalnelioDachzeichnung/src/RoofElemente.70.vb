' Places a run of PV modules beside an existing reference module on this roof panel, and reads
' corner and shape facts from the panel's roof-point controls. AddModulNachReferenzModul steps
' away from the reference module by its size plus spacing. It tests each candidate against
' free-area regions taken once up front, registers the ones that fit through AddModul, and redraws
' once at the end. While it runs, the offsets reported by the OffsetVerblechung event are added to
' the panel's offset properties and removed again afterwards. getRoofPoint_mm picks a corner of
' the roof points for a start position, and istRoofRechteckig counts their distinct X values.
Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Sprache
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.Typ

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements IControlMultiLanguage

#Region "Definitionen..."

    '************************************************************************************************************
    '*         Objektbezogene Variable
    '************************************************************************************************************

#End Region

#Region "Allgemeine Funktionen..."

    ''' <summary>
    ''' Returns how many modules were actually added, from 0 up to p_Anzahl. A blocked position is
    ''' skipped and the walk goes on past it, so an obstacle can leave modules on both sides of a
    ''' gap. A failed AddModul ends the run early. Waiting status is set at the start and cleared
    ''' before returning.
    ''' </summary>
    Public Function AddModulNachReferenzModul(ByVal p_ReferenzModul As PVModul, _
                                              ByVal p_Anzahl As Integer, _
                                              ByVal p_Richtung As Galnelio.Typ.Richtung) As Integer
        Dim abstandX As Single
        Dim abstandY As Single
        Dim moduleAdded As Integer
        Dim istZoomGroesser As Boolean
        Dim moduleSizeX As Single
        Dim moduleSizeY As Single
        Dim grafik As Graphics
        Dim verblechungXCm As Double
        Dim verblechungYCm As Double
        Dim maxOffsetX_plus As Double
        Dim maxOffsetY_plus As Double
        Dim freier_Dach_extern As Region
        Dim freier_Dachbereich As Region
        Dim vorzeichenX_Richtung As Single
        Dim vorzeichenY_Richtung As Single
        Dim counter As Integer
        Dim k As PVModul

        RaiseEvent WaitingStatusChanged(True)

        ' The same factor is used for both axes. Together with the division by 10 in the location
        ' formula, it turns mm into drawing pixels.
        moduleSizeX = Me.ScaleFactor
        moduleSizeY = Me.ScaleFactor

        ' Both free-area regions are taken once before the loop and are not recomputed after each
        ' added module; both are in mm, as the module positions (the free one without the modules and obstacles).
        freier_Dach_extern = Me.GetRegionFreeVirtual()
        freier_Dachbereich = Me.GetRegionValidReal(0, False)
        grafik = Me.Graphics

        ' Passed to updateImage so each new module is rendered for the current zoom.
        istZoomGroesser = Me.ScaleFactor > 1

        ' These start at zero so that, if no handler sets them, the offset properties are left
        ' unchanged.
        verblechungXCm = 0
        verblechungYCm = 0
        maxOffsetX_plus = 0
        maxOffsetY_plus = 0

        ' maximaler Offset der Verblechung
        RaiseEvent OffsetVerblechung(verblechungXCm, verblechungYCm, maxOffsetX_plus, maxOffsetY_plus)

        ' The event values are divided by 10 before being added. The same amounts are subtracted
        ' after the loop, so the properties hold the raised offsets only while the candidates are
        ' tested and added.
        Me.OffsetVerblechungX_cm = Me.OffsetVerblechungX_cm + verblechungXCm / 10
        Me.MaxOffsetVerblechungX_cm = Me.MaxOffsetVerblechungX_cm + maxOffsetX_plus / 10
        Me.OffsetVerblechungY_cm = Me.OffsetVerblechungY_cm + verblechungYCm / 10
        Me.MaxOffsetVerblechungY_cm = Me.MaxOffsetVerblechungY_cm + maxOffsetY_plus / 10

        abstandX = p_ReferenzModul.Modulabstand.Width
        abstandY = p_ReferenzModul.Modulabstand.Height

        ' This is the step in mm from one module to the next: the module size along the chosen
        ' axis plus the spacing, negative for LINKS and OBEN. Example: RECHTS with a width of 1000
        ' mm and a spacing of 20 mm gives 1020 mm per step.
        Select Case p_Richtung
            Case Galnelio.Typ.Richtung.LINKS
                vorzeichenX_Richtung = -(p_ReferenzModul.sizeInMM.Width + abstandX)
                vorzeichenY_Richtung = 0
            Case Galnelio.Typ.Richtung.OBEN
                vorzeichenX_Richtung = 0
                vorzeichenY_Richtung = -(p_ReferenzModul.sizeInMM.Height + abstandY)
            Case Galnelio.Typ.Richtung.RECHTS
                vorzeichenX_Richtung = p_ReferenzModul.sizeInMM.Width + abstandX
                vorzeichenY_Richtung = 0
            Case Galnelio.Typ.Richtung.UNTEN
                vorzeichenX_Richtung = 0
                vorzeichenY_Richtung = p_ReferenzModul.sizeInMM.Height + abstandY
        End Select

        moduleAdded = 0

        ' counter is the distance from the reference module in steps, so each candidate's position
        ' does not depend on whether earlier candidates were added.
        For counter = 1 To p_Anzahl

            k = New PVModul(Me, _
                            p_ReferenzModul.ModulTyp, _
                            AddressOf AddModulNachReferenzModul, _
                            p_ReferenzModul.Modulausrichtung, _
                            -1, _
                            -1, _
                            -1, _
                            Nothing, _
                            -1, _
                            m_ModulHoeheZ_m, _
                            Me.parentRoof.getMaxDistanceY, _
                            Me.HoeheInMM)

            'Startposition festlegen (in Pixeln der Zeichnung neben dem Referenzmodul, in seiner Groesse: so zeichnet die Zeichnung es)
            k.Location = New Point(CInt(p_ReferenzModul.Left + counter * vorzeichenX_Richtung * moduleSizeX / 10), _
                                          CInt(p_ReferenzModul.Top + counter * vorzeichenY_Richtung * moduleSizeY / 10))
            k.Size = p_ReferenzModul.Size
            k.sizeInMM = p_ReferenzModul.sizeInMM
            ' With the 1020 mm step, counter 2 puts the module 2040 mm right of the reference. At
            ' ScaleFactor 0.5 its Location lies 2 * 1020 * 0.5 / 10 = 102 pixels right of the
            ' reference's Left.
            k.positionInMM = New Point(CInt(p_ReferenzModul.positionInMM.X + counter * vorzeichenX_Richtung), _
                                       CInt(p_ReferenzModul.positionInMM.Y + counter * vorzeichenY_Richtung))
            k.Modulabstand = p_ReferenzModul.Modulabstand
            k.Hochkant = p_ReferenzModul.Hochkant

            ' The regions were captured before the loop, so modules placed earlier in this run are
            ' not part of them.
            If IsModulOnRoofFreeReal(k, freier_Dach_extern, freier_Dachbereich, grafik, False, False) Then
                If AddModul(k, False) = True Then
                    ' A candidate is rendered and shown only after AddModul accepted it; a
                    ' rejected one never becomes visible.
                    k.updateImage(istZoomGroesser, Nothing, Nothing, Nothing, Nothing, False)
                    k.Show()
                    moduleAdded += 1
                Else
                    counter = p_Anzahl + 1
                    Exit For
                End If
            End If
        Next

        ' The monitor update and repaint happen only when at least one module was added; the modules are drawn into the
        ' drawing's picture (Neuzeichnen), a Refresh alone did not show them.
        If moduleAdded > 0 Then
            UpdateProjektMonitor12(False, False, True)
            Me.Neuzeichnen()
        End If

        ' Removes exactly the amounts added before the loop, so the offset properties return to
        ' their values on entry.
        Me.OffsetVerblechungX_cm = Me.OffsetVerblechungX_cm - verblechungXCm / 10
        Me.MaxOffsetVerblechungX_cm = Me.MaxOffsetVerblechungX_cm - maxOffsetX_plus / 10
        Me.OffsetVerblechungY_cm = Me.OffsetVerblechungY_cm - verblechungYCm / 10
        Me.MaxOffsetVerblechungY_cm = Me.MaxOffsetVerblechungY_cm - maxOffsetY_plus / 10

        RaiseEvent WaitingStatusChanged(False)

        Return moduleAdded
    End Function

    ''' <summary>
    ''' Dachpunkt je nach Startposition ermitteln
    ''' </summary>
    Private Function getRoofPoint_mm(ByVal p_richtung As StartPosition) As PointF
        Dim minY As Integer
        Dim minX As Integer
        Dim minYOben As Integer
        Dim maxXOben As Integer
        Dim minYUnten As Integer
        Dim maxXUnten As Integer
        Dim pointXY As Point
        Dim pointX As Point
        Dim pointY As Point

        ' Without roof points, or for a StartPosition other than the three handled below, the
        ' result is (0, 0).
        If m_RoofpointsControls IsNot Nothing AndAlso m_RoofpointsControls.Count > 0 Then

            ' Here Y comes from the controls' drawing locations and X comes directly from
            ' positionInMM. Y is turned back into mm by removing m_OffsetYTemp_cm and multiplying
            ' by 10 / ScaleFactor, which inverts the mm-to-pixel scaling.
            If p_richtung = StartPosition.LINKSOBEN Then
                minY = Integer.MaxValue
                minX = Integer.MaxValue
                For Each rp_XY As Roofpoint In Me.m_RoofpointsControls
                    pointY = rp_XY.getLocation
                    If pointY.Y < minY Then
                        pointX = rp_XY.getLocation
                        minY = pointX.Y
                    End If
                Next

                ' Among points sharing the topmost Y, the smallest mm X wins. At least one point
                ' has that Y, so minX never stays at Integer.MaxValue.
                For Each rp As Roofpoint In Me.m_RoofpointsControls
                    pointX = rp.getLocation
                    If pointX.Y = minY Then
                        If rp.positionInMM.X < minX Then
                            minX = rp.positionInMM.X
                        End If
                    End If
                Next
                ' Example: a top location Y of 150 with an offset of 10 and ScaleFactor 0.5 gives
                ' (150 - 10) * 10 / 0.5 = 2800 mm.
                Return New PointF(minX, (minY - m_OffsetYTemp_cm) * 10 / Me.ScaleFactor)

            ElseIf p_richtung = StartPosition.RECHTSOBEN Then
                minYOben = Integer.MaxValue
                maxXOben = Integer.MinValue

                'bei kleinsten y punkt suchen
                For Each rp_Y As Roofpoint In Me.m_RoofpointsControls
                    pointX = rp_Y.getLocation
                    If pointX.Y < minYOben Then
                        pointY = rp_Y.getLocation
                        minYOben = pointY.Y
                    End If
                Next

                'und bei Y dann die groeßte X suchen die zum kleinsten Y gehört
                For Each rp As Roofpoint In Me.m_RoofpointsControls
                    pointX = rp.getLocation
                    If pointX.Y = minYOben Then
                        If rp.positionInMM.X > maxXOben Then
                            maxXOben = rp.positionInMM.X
                        End If
                    End If
                Next

                ' CInt truncates Y to an Integer first; the Point is then widened to PointF on
                ' return.
                pointX = New Point(maxXOben, CInt((minYOben - m_OffsetYTemp_cm) * 10 / Me.ScaleFactor))
                Return pointX

            ElseIf p_richtung = StartPosition.RECHTSUNTEN Then
                ' Here both coordinates come from drawing locations: first the largest Y, which is
                ' the lowest row on screen, then the largest X on that row. Each is converted back
                ' with its own axis offset.
                minYUnten = Integer.MinValue
                maxXUnten = Integer.MinValue

                For Each rp_XY As Roofpoint In Me.m_RoofpointsControls
                    pointX = rp_XY.getLocation
                    If pointX.Y > minYUnten Then
                        pointY = rp_XY.getLocation
                        minYUnten = pointY.Y
                    End If
                Next

                For Each rp As Roofpoint In Me.m_RoofpointsControls
                    pointX = rp.getLocation
                    If pointX.Y = minYUnten Then
                        pointY = rp.getLocation
                        If pointY.X > maxXUnten Then
                            pointXY = rp.getLocation
                            maxXUnten = pointXY.X
                        End If
                    End If
                Next

                pointXY = New Point(CInt((maxXUnten - m_OffsetXTemp_cm) * 10 / Me.ScaleFactor), CInt((minYUnten - m_OffsetYTemp_cm) * 10 / Me.ScaleFactor))
                Return pointXY

            End If
        End If

        pointXY = New Point(0, 0)
        Return pointXY
    End Function

    ''' <summary>
    ''' Returns True exactly when the roof points have two distinct positionInMM.X values. Y values
    ''' are not examined, and an empty list gives False.
    ''' </summary>
    Private Function istRoofRechteckig() As Boolean
        Dim rp As Roofpoint
        Dim listX As New List(Of Integer)
        For Each rp In m_RoofpointsControls
            ' Repeated X values are skipped, so listX holds each X once and its Count is the
            ' number of distinct values.
            If listX.Contains(rp.positionInMM.X) Then
                Continue For
            End If
            listX.Add(rp.positionInMM.X)
        Next

        If listX.Count = 2 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

End Class
