' Draws the roof's shadows, PV modules and obstacles onto a given Graphics, and handles selecting
' obstacles by rectangle or by mouse position. DrawSchatten clips each stored shadow to the roof
' in a working scale, removes obstacle areas when the sun lies on the far side of the reference
' azimuth, then fills the result through the view's transformation matrix and draws the modules on
' top. Rectangle selection marks every obstacle fully inside AuswahlRechteck, raises one event per
' object and then passes the first one on. Moving a selection reports only the first selected
' module, or else the first selected obstacle.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports Galnelio.Dachzeichnung.Data
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Dachzeichnung.GraphicData
Imports Galnelio.Interface

Partial Public Class RoofElemente
    Inherits System.Windows.Forms.Panel
    Implements Sprache.IControlMultiLanguage

#Region "Events"

#End Region

#Region "Private Member"



#End Region

#Region "IControlMultiLanguage"

#End Region

#Region "Methoden"
#End Region

#Region "Subs"

    Public Sub DrawSchatten(ByRef p_Graphic As Graphics, ByRef p_ReferenzSolarAzimuth As Double)
        Try
            If m_arrSchatten IsNot Nothing AndAlso m_arrSchatten.Count > 0 Then
                Dim dachRegion As Region = getDachRegion_cm()
                For i As Integer = 0 To m_arrSchatten.Count - 1
                    Dim istVerdeckt As Boolean = False
                    ' With a reference of 180, shadows whose azimuth lies in 0..90 or in above
                    ' 270..360 count as covered. Only for those are the obstacle outlines cut out
                    ' further down.
                    If (m_arrSchatten(i).SolarAzimuth >= 0 AndAlso m_arrSchatten(i).SolarAzimuth <= p_ReferenzSolarAzimuth - 90) OrElse (m_arrSchatten(i).SolarAzimuth > p_ReferenzSolarAzimuth + 90 AndAlso m_arrSchatten(i).SolarAzimuth <= 360) Then
                        istVerdeckt = True
                    End If

                    ' The clone is cut, so the stored shadow region stays as it is for the next paint.
                    Dim schattenRegion As Region = m_arrSchatten(i).SchattenRegion.Clone()

                    Dim farbe As Color
                    If IstFesteFarbskala Then
                        ' With a fixed scale the colour spans elevations 0 to 90. Otherwise it
                        ' spans the elevations of the first and last stored shadow, whatever their
                        ' order.
                        farbe = GetSchattenFarbe(m_arrSchatten(i).SolarElevation, 0, 90)
                    Else
                        farbe = GetSchattenFarbe(m_arrSchatten(i).SolarElevation, m_arrSchatten(0).SolarElevation, m_arrSchatten(m_arrSchatten.Count - 1).SolarElevation)
                    End If

                    ' Cuts the shadow to the roof outline before any obstacles are removed. libgdiplus holds a shadow as a
                    ' raster and refuses one of more than 262144 bytes: turned into the drawing's pixels after a zoom step,
                    ' a shadow reaching far beyond the roof failed, dropping the later shadows, or ended the program in
                    ' GdipCombineRegionRegion. So the cut is made in cm at a scale that fits (as in GetRegionOutOfRoof),
                    ' and its rectangles are filled in pixels.
                    Dim dachSkaliert As Region = dachRegion.Clone()
                    Dim massstab As Single = AufRasterSkalieren(schattenRegion, dachSkaliert)
                    schattenRegion.Intersect(dachSkaliert)

                    If istVerdeckt Then
                        For Each objektRegion As Region In getAllIShady_Region2D_cm()
                            ' The obstacle regions are brought to the same scale as the shadow so
                            ' that Exclude compares like with like.
                            objektRegion.Transform(New Matrix(massstab, 0, 0, massstab, 0, 0))
                            schattenRegion.Exclude(objektRegion)
                        Next
                    End If

                    ' The scans are rectangles in the scaled cm space. An empty result means
                    ' nothing of this shadow is left on the roof.
                    Dim rechtecke As RectangleF() = schattenRegion.GetRegionScans(New Matrix())
                    If rechtecke.Length > 0 Then
                        Using pfad As New GraphicsPath(), matrix As Matrix = GetTransformationsMatrix()
                            pfad.AddRectangles(rechtecke)
                            ' Matrix.Scale prepends by default, so the points are first divided by
                            ' massstab back to cm and only then run through the view
                            ' transformation.
                            matrix.Scale(1 / massstab, 1 / massstab)
                            pfad.Transform(matrix)
                            p_Graphic.FillPath(New SolidBrush(farbe), pfad)
                        End Using
                    End If
                Next

                If m_ListePVModule IsNot Nothing AndAlso m_ListePVModule.Count > 0 Then
                    For k As Integer = 0 To m_ListePVModule.Count - 1
                        Dim stift As Pen
                        If m_ListePVModule(k).IsSelected Then
                            stift = New Pen(Color.Red, 3)
                        Else
                            stift = New Pen(Color.Black, 1)
                        End If

                        ' Module locations are shifted by the scroll position. The width and
                        ' height shrink by the pen width so that a 3-pixel selection border stays
                        ' inside the module outline.
                        p_Graphic.DrawRectangle(stift, m_ListePVModule(k).Location.X + parentRoof.RoofFrame.AutoScrollPosition.X + 1, m_ListePVModule(k).Location.Y + parentRoof.RoofFrame.AutoScrollPosition.Y + 1, m_ListePVModule(k).ModulGroesse.Width - stift.Width, m_ListePVModule(k).ModulGroesse.Height - stift.Width)

                        If m_ListePVModule(k).IsSelected Then
                            ' A 5x5 red marker sits at the module's lower-left corner, drawn only
                            ' for selected modules.
                            p_Graphic.FillRectangle(Brushes.Red, New Rectangle(New Point(m_ListePVModule(k).Location.X + parentRoof.RoofFrame.AutoScrollPosition.X - 1, CInt(m_ListePVModule(k).Location.Y + parentRoof.RoofFrame.AutoScrollPosition.Y + m_ListePVModule(k).ModulGroesse.Height - 5.0F)), New Size(5, 5)))
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Modules are checked before obstacles. Only the first selected item found gets an update, and
    ''' then the method returns.
    ''' </summary>
    Private Sub updatePVObjektPosisiontDurchVerschiebung()
        If m_ListePVModule IsNot Nothing Then
            For Each modul As Controls.PVModul In m_ListePVModule
                If modul.IsSelected Then
                    UpdateModulInfo(modul)
                    Exit Sub
                End If
            Next
        End If

        If ListeStoerObjekte IsNot Nothing Then
            For Each objekt As Controls.Dachobjekt In ListeStoerObjekte
                If objekt.IsSelected Then
                    UpdateSelectedDachobjektChanged(objekt)
                    Exit Sub
                End If
            Next
        End If
    End Sub

    Public Sub DrawStoerobjekte(ByRef p_Graphic As Graphics)
        If m_ListeStoerObjekte IsNot Nothing Then
            For i As Integer = 0 To m_ListeStoerObjekte.Count - 1
                ' The obstacle's picture as updateImage composes it (setImage): its Bild fitted into its outline, or the outline filled.
                If m_ListeStoerObjekte(i).getImage() IsNot Nothing Then
                    ' Images are placed at the obstacle's location plus the scroll offset, the
                    ' same shift used for the module frames.
                    p_Graphic.DrawImage(m_ListeStoerObjekte(i).getImage(), New Point(m_ListeStoerObjekte(i).Location.X + parentRoof.RoofFrame.AutoScrollPosition.X, m_ListeStoerObjekte(i).Location.Y + parentRoof.RoofFrame.AutoScrollPosition.Y))
                End If
            Next
        End If
    End Sub

    Private Sub SelectEinStoerObject()
        Dim erstesObjekt As Controls.Dachobjekt = Nothing

        ' WaitingStatusChanged brackets the whole selection pass with True and then False.
        RaiseEvent WaitingStatusChanged(True)

        If ListeStoerObjekte IsNot Nothing Then
            For i As Integer = 0 To ListeStoerObjekte.Count - 1
                If IsStoerObjectInRectAngle(ListeStoerObjekte(i), AuswahlRechteck) Then
                    ' erstesObjekt is the first object inside the rectangle in list order. It is
                    ' the one handed to UpdateSelectedDachobjektChanged.
                    If erstesObjekt Is Nothing Then
                        erstesObjekt = ListeStoerObjekte(i)
                    End If
                    ListeStoerObjekte(i).IsSelected = True
                    RaiseEvent eventSelectedStoerobjectChanged(Me, EventArgs.Empty, ListeStoerObjekte(i).ID, True)
                End If
            Next
        End If

        ' The selection rectangle is cleared and the control repainted only when at least one
        ' obstacle ends up selected.
        If istEinStoerobjektSelektiert() Then
            AuswahlRechteck = RectangleF.Empty
            UpdateSelectedDachobjektChanged(erstesObjekt)
            Me.Invalidate()
        End If

        RaiseEvent WaitingStatusChanged(False)
    End Sub

#End Region

#Region "Funktionen"

    ''' <summary>
    ''' Returns True as soon as any obstacle is selected, and False for a missing or empty list.
    ''' </summary>
    Private Function istEinStoerobjektSelektiert() As Boolean
        If ListeStoerObjekte IsNot Nothing Then
            For Each objekt As Controls.Dachobjekt In ListeStoerObjekte
                If objekt.IsSelected Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' An object counts only when it lies fully inside the rectangle, edges included. With rect
    ''' (0,0,100,100), an object at (10,10) of size 90x90 reaches 100 and is inside, while one of
    ''' size 91 is not.
    ''' </summary>
    Private Function IsStoerObjectInRectAngle(ByVal p_disturbObject As Controls.Dachobjekt, ByVal rect As RectangleF) As Boolean
        If p_disturbObject.Location.X < rect.X Or p_disturbObject.Location.Y < rect.Y Then
            Return False
        End If
        Return p_disturbObject.Location.X + p_disturbObject.Width <= rect.Location.X + rect.Width And p_disturbObject.Location.Y + p_disturbObject.Height <= rect.Location.Y + rect.Height
    End Function

    Private Function GetDachobjektUnterMaus(ByVal p_MousePosition As Point) As Controls.Dachobjekt
        If m_ListeStoerObjekte Is Nothing Then
            Return Nothing
        End If

        Dim zoomX As Single = ScaleFactor
        Dim zoomY As Single = ScaleFactor
        ' Turns the mouse pixel into the obstacles' region space by removing the offset, scaling
        ' by 10/ScaleFactor and removing half the frame width. With ScaleFactor 2, offset 20,
        ' Rahmenbreite 4 and mouse X 120, this gives 100*10/2 - 40/4 = 490.
        Dim posX As Single = (p_MousePosition.X - m_OffsetXTemp_cm) * 10 / zoomX - Rahmenbreite * 10 / (2 * zoomX)
        Dim posY As Single = (p_MousePosition.Y - m_OffsetYTemp_cm) * 10 / zoomY - Rahmenbreite * 10 / (2 * zoomY)

        For i As Integer = 0 To m_ListeStoerObjekte.Count - 1
            ' The first obstacle in list order whose region contains the point wins. Nothing is
            ' returned when no region does.
            If m_ListeStoerObjekte(i).GetRealRegion(0, 0).IsVisible(New PointF(posX, posY)) Then
                Return m_ListeStoerObjekte(i)
            End If
        Next

        Return Nothing
    End Function

#End Region

#Region "Event Handler"

    ''' <summary>
    ''' The context menu item passes straight to DeselectAllPVDisturbobjects.
    ''' </summary>
    Private Sub DeselectDisturbObjectItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        DeselectAllPVDisturbobjects()
    End Sub

    ''' <summary>
    ''' The context menu item passes straight to LoescheSelektierteStoerobjekte.
    ''' </summary>
    Private Sub DeleteAllSelectedDisturbObjekts_Click(ByVal sender As Object, ByVal e As EventArgs)
        LoescheSelektierteStoerobjekte()
    End Sub

#End Region

End Class
