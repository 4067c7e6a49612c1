' Holds part of a PV module control's behaviour on the roof drawing. Setting Selected also marks
' the other modules in the same group of the generator unit. The visibility checks test the
' module's pixel bounds against a scrolled or given window and take the roof's drawing mode into
' account. The region and GraphicsPath helpers build millimetre rectangles from the module's own
' position and size, or from position and size values the caller passes in; one of them converts
' the result to scaled drawing units.
Imports Galnelio.Dachzeichnung.Controls
Imports Galnelio.Sprache
Imports Galnelio.Intersection

Namespace Controls

    Partial Public Class PVModul
        Inherits Item

        Public Property PvGeneratorEinheit As IGeneratorEinheit
            Get
                ' Backing field for the generator unit; while it is Nothing, the Selected setter
                ' changes only this module.
                Return m_PvGeneratorEinheit
            End Get
            Set(value As IGeneratorEinheit)
                m_PvGeneratorEinheit = value
            End Set
        End Property

        Public Overrides Property Selected As Boolean
            Get
                Return MyBase.Selected
            End Get
            Set(value As Boolean)

                ' The other modules of the group are set through their m_Selected field rather
                ' than their Selected property, so their setters do not run again and walk the
                ' groups a second time.
                If Me.PvGeneratorEinheit IsNot Nothing Then
                    For Each p_List In Me.PvGeneratorEinheit.ZusammengehoerigeElemente
                        ' The group is copied into a new List(Of PVModul) so that Contains can be
                        ' used to find the group holding this module.
                        Dim temp = New List(Of PVModul)(p_List)
                        If temp.Contains(Me) Then
                            For Each element In p_List
                                ' This module is skipped here because its own state is set through
                                ' MyBase.Selected after the loop.
                                If element Is Me Then Continue For
                                element.m_Selected = value
                            Next
                            ' Only the first group containing this module is updated; if the
                            ' module appeared in a later group too, that group would keep its old
                            ' selection.
                            Exit For
                        End If
                    Next
                End If
                MyBase.Selected = value
            End Set
        End Property

        ''' <summary>
        ''' Das Kontextmenu wird inaktiv gemacht.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub DeactiveContextmenu()

        End Sub

        ''' <summary>
        ''' Das Kontextmenu wird aktiv gemacht.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ActiveContextmenu()
            ' Activation hands this module to SetContextMenu, while DeactiveContextmenu leaves the
            ' menu as it is.
            SetContextMenu(Me)
        End Sub

        ''' <summary>
        ''' Bestimmt, ob das Objekt sichtbar ist.
        ''' </summary>
        ''' <returns>True, wenn es sichtbar ist</returns>
        ''' <remarks></remarks>
        Private Function IsModulVisible() As Boolean
            ' All four edges must lie strictly inside the frame, so touching a border counts as
            ' hidden. WinForms reports AutoScrollPosition as negative when scrolled, so
            ' subtracting it widens the limit: a client width of 800 scrolled by 200 gives
            ' AutoScrollPosition.X = -200 and a right-edge limit of 1000.
            If Me.Left > 0 AndAlso Me.Right < Me.parentRoofElemente.parentRoof.RoofFrame.ClientRectangle.Width - Me.parentRoofElemente.parentRoof.RoofFrame.AutoScrollPosition.X AndAlso Me.Bottom < Me.parentRoofElemente.parentRoof.RoofFrame.ClientRectangle.Height - Me.parentRoofElemente.parentRoof.RoofFrame.AutoScrollPosition.Y AndAlso Me.Top > 0 Then

                ' Outside the GestellsystemEbene mode a module inside the bounds is visible; in
                ' that mode it is visible only when the parent form is shown.
                If Me.parentRoofElemente.DachModus <> enumDachModus.GestellsystemEbene Then

                    Return True

                ElseIf Me.parentRoofElemente.parentRoof.ParentForm.Visible Then

                    Return True

                End If

            End If

            Return False

        End Function

        ''' <summary>
        ''' Bestimmt, ob das Objekt im angegebenen sichtbaren Formularfenster ist.
        ''' </summary>
        ''' <param name="visibleFenster"></param>
        ''' <returns>True, wenn es sichtbar ist</returns>
        ''' <remarks></remarks>
        Private Function IsModulVisible(ByVal visibleFenster As Rectangle, ByVal offset As Point) As Boolean

            ' Without a parent roof element there is nothing to test against, so the module counts
            ' as not visible.
            If Me.parentRoofElemente Is Nothing Then Return False

            ' Same edge test as the other overload, but the caller supplies the window size and a
            ' positive offset that is added directly, e.g. width 800 with offset.X 200 gives a
            ' limit of 1000.
            If Me.Left > 0 AndAlso Me.Right < visibleFenster.Width + offset.X AndAlso Me.Bottom < visibleFenster.Height + offset.Y AndAlso Me.Top > 0 Then

                ' Unlike the other overload, the GestellsystemEbene mode always makes the result
                ' False here, whatever the form's state.
                If Me.parentRoofElemente.DachModus = enumDachModus.GestellsystemEbene Then

                    Return False

                End If

                Return True

            End If

            Return False

        End Function

        ''' <summary>
        ''' liefert eine Cliping-Region, die vom StandartBruttoRectangle innerhalb des Daches z.B. um Dachgaubenausschnitte rerichnet werden.
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function GetRegion(ByVal netto As Boolean, Optional ByVal X As Integer = Integer.MaxValue, Optional ByVal Y As Integer = Integer.MaxValue) As Region

            Dim myRechtangle As RectangleF

            ' Integer.MaxValue in either X or Y marks that no position was passed, and the
            ' module's own LocationMM is then used.
            If X = Integer.MaxValue Or Y = Integer.MaxValue Then
                If Not netto Then
                    Try
                        ' For the gross region the parent returns the area minus roof cutouts; any
                        ' exception is swallowed and the code falls through to the plain rectangle
                        ' below.
                        Return CType(Me.parentRoofElemente.GetDachausschnitte(Me.LocationMM, Me.SizeMM, Me.PVAusrichtung, False), Region)
                    Catch ex As Exception
                    End Try
                End If
                myRechtangle = New RectangleF(Me.LocationMM, Me.SizeMM)
            Else
                If Not netto Then
                    Try
                        ' The caller's X and Y replace the module position, while the size,
                        ' orientation and the False argument match the call above.
                        Return CType(Me.parentRoofElemente.GetDachausschnitte(New Point(X, Y), Me.SizeMM, Me.PVAusrichtung, False), Region)
                    Catch ex As Exception
                    End Try
                End If
                myRechtangle = New RectangleF(X, Y, Me.WidthMM, Me.HeightMM)
            End If

            ' A netto request, or a failed cutout lookup, yields a plain rectangle region in
            ' millimetres.
            Return New Region(myRechtangle)

        End Function

        ''' <summary>
        ''' Liefert einen getrimmten GraphicsPath des PV-Modules in Millimeter zurück
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetGraphicsPath_mm() As Drawing2D.GraphicsPath

            Dim gPath As Drawing2D.GraphicsPath

            ' Each path is one rectangle, so Winding and Alternate fill give the same area here.
            gPath = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)

            Dim myPointFs As New List(Of PointF)

            With myPointFs
                ' Corners run top-left, bottom-left, bottom-right, top-right; AddPolygon closes
                ' the figure back to the first point.
                .Add(New PointF(Me.TopLeftCorner_mm.X, Me.TopLeftCorner_mm.Y))
                .Add(New PointF(Me.TopLeftCorner_mm.X, Me.TopLeftCorner_mm.Y + sizeInMM.Height))
                .Add(New PointF(Me.TopLeftCorner_mm.X + sizeInMM.Width, Me.TopLeftCorner_mm.Y + sizeInMM.Height))
                .Add(New PointF(Me.TopLeftCorner_mm.X + sizeInMM.Width, Me.TopLeftCorner_mm.Y))
            End With

            gPath.AddPolygon(myPointFs.ToArray)

            Return gPath

        End Function

        ''' <summary>
        ''' Liefert einen getrimmten GraphicsPath des PV-Modules in Millimeter zurück
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetGraphicsPath_mm(p_AbweichendeSize_mm As SizeF) As Drawing2D.GraphicsPath

            Dim gPath As Drawing2D.GraphicsPath

            gPath = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)

            Dim myPointFs As New List(Of PointF)

            With myPointFs
                .Add(New PointF(Me.TopLeftCorner_mm.X, Me.TopLeftCorner_mm.Y))
                ' Only the size is replaced; the corner still comes from TopLeftCorner_mm.
                .Add(New PointF(Me.TopLeftCorner_mm.X, Me.TopLeftCorner_mm.Y + p_AbweichendeSize_mm.Height))
                .Add(New PointF(Me.TopLeftCorner_mm.X + p_AbweichendeSize_mm.Width, Me.TopLeftCorner_mm.Y + p_AbweichendeSize_mm.Height))
                .Add(New PointF(Me.TopLeftCorner_mm.X + p_AbweichendeSize_mm.Width, Me.TopLeftCorner_mm.Y))
            End With

            gPath.AddPolygon(myPointFs.ToArray)

            Return gPath

        End Function

        ''' <summary>
        ''' Liefert einen getrimmten GraphicsPath des PV-Modules in Millimeter zurück
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetGraphicsPath_mm(p_AbweichendePosition_mm As PointF, p_AbweichendeSize_mm As SizeF) As Drawing2D.GraphicsPath

            Dim gPath As Drawing2D.GraphicsPath

            gPath = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)

            Dim myPointFs As New List(Of PointF)

            With myPointFs
                ' Both position and size come from the caller, so the path does not depend on the
                ' module's own geometry.
                .Add(New PointF(p_AbweichendePosition_mm.X, p_AbweichendePosition_mm.Y))
                .Add(New PointF(p_AbweichendePosition_mm.X, p_AbweichendePosition_mm.Y + p_AbweichendeSize_mm.Height))
                .Add(New PointF(p_AbweichendePosition_mm.X + p_AbweichendeSize_mm.Width, p_AbweichendePosition_mm.Y + p_AbweichendeSize_mm.Height))
                .Add(New PointF(p_AbweichendePosition_mm.X + p_AbweichendeSize_mm.Width, p_AbweichendePosition_mm.Y))
            End With

            gPath.AddPolygon(myPointFs.ToArray)

            Return gPath

        End Function

        ''' <summary>
        ''' Liefert einen getrimmten GraphicsPath des PV-Modules in Millimeter zurück
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetGraphicsPath_mm(p_AbweichendePosition_mm As PointF) As Drawing2D.GraphicsPath

            Dim gPath As Drawing2D.GraphicsPath

            gPath = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)

            Dim myPointFs As New List(Of PointF)

            With myPointFs
                ' Only the position is replaced; width and height still come from sizeInMM.
                .Add(New PointF(p_AbweichendePosition_mm.X, p_AbweichendePosition_mm.Y))
                .Add(New PointF(p_AbweichendePosition_mm.X, p_AbweichendePosition_mm.Y + Me.sizeInMM.Height))
                .Add(New PointF(p_AbweichendePosition_mm.X + Me.sizeInMM.Width, p_AbweichendePosition_mm.Y + Me.sizeInMM.Height))
                .Add(New PointF(p_AbweichendePosition_mm.X + Me.sizeInMM.Width, p_AbweichendePosition_mm.Y))
            End With

            gPath.AddPolygon(myPointFs.ToArray)
            Return gPath

        End Function

        ''' <summary>
        ''' Liefert einen getrimmten GraphicsPath des PV-Modules als skalierter PointF in Millimeter zurück
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetGraphicsPathSkaliert(p_AbweichendePosition_mm As PointF) As Drawing2D.GraphicsPath

            Dim gPath As Drawing2D.GraphicsPath

            gPath = New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)

            Dim myPointFs As New List(Of PointF)

            With myPointFs
                .Add(New PointF(p_AbweichendePosition_mm.X, p_AbweichendePosition_mm.Y))
                .Add(New PointF(p_AbweichendePosition_mm.X, p_AbweichendePosition_mm.Y + Me.sizeInMM.Height))
                .Add(New PointF(p_AbweichendePosition_mm.X + Me.sizeInMM.Width, p_AbweichendePosition_mm.Y + Me.sizeInMM.Height))
                .Add(New PointF(p_AbweichendePosition_mm.X + Me.sizeInMM.Width, p_AbweichendePosition_mm.Y))
            End With

            Dim skaliertePointFs As New List(Of PointF)
            For Each myPointF In myPointFs
                ' Each millimetre corner is multiplied by ScaleFactor / 10 and rounded to a whole
                ' number, e.g. X = 1650 with ScaleFactor 2 gives 330. Math.Round uses banker's
                ' rounding, so 12.5 becomes 12. parentRoofElemente must be set before this is
                ' called.
                skaliertePointFs.Add(New PointF(CSng(Math.Round(myPointF.X * parentRoofElemente.ScaleFactor / 10)), CSng(Math.Round(myPointF.Y * parentRoofElemente.ScaleFactor / 10))))
            Next

            ' The path holds the scaled values, not millimetres, despite the parameter's unit.
            gPath.AddPolygon(skaliertePointFs.ToArray)
            Return gPath

        End Function

    End Class

End Namespace
