' Represents a rectangular rail on a roof. It is sized and placed in centimetres and mapped to
' screen pixels through factors from parentRoofElemente and its parentRoof. A rail belongs to a
' parent rafter, a parent roofbeam, or neither, and that choice decides whether scaling, corner
' export and millimetre paths take coordinates from the parent or from positionInCM. Setting
' RailSize or positionInCM immediately updates the on-screen size or location. updateImage then
' decides visibility and repaints a filled rectangle through RedrawImage. The context menu toggles
' selection or removes the rail from ListeSchienen, and its visible entries swap whenever
' selection changes.
Imports Galnelio.Zeichnung
Imports Galnelio.Zeichnung.Controls.Menue
Imports Galnelio.Interface
Imports Galnelio.Sprache
Imports Galnelio.Typ


Namespace Controls
    Public Class Rail
        Inherits Item

#Region "Member"
        ''' <summary>
        ''' Rail extent in centimetres as set through RailSize; scaleObject derives the pixel size
        ''' from it.
        ''' </summary>
        Private m_Size As SizeF
        ''' <summary>
        ''' Position in centimetres. For a rafter-hosted rail, getEckpunkte_m adds its X to the
        ''' rafter's leftInCM, while Left_cm and getPosition_mm take X from the rafter alone.
        ''' </summary>
        Private m_positionInCM As PointF

        Public modulfeldIDList As List(Of Integer)
        ''' <summary>
        ''' rafterID and roofbeamID pick the offset branch in scaleObject by being non-negative,
        ''' while the geometry methods test the parentRafter and parentRoofbeam references instead.
        ''' Both pairs must agree for scaling and geometry to treat the rail the same way.
        ''' </summary>
        Public parentRafter As Rafter
        Public rafterID As Integer
        Public parentRoofbeam As Roofbeam
        Public roofbeamID As Integer

        ''' <summary>
        ''' Rail kind; getBrushRail uses it to choose the fill colour.
        ''' </summary>
        Private m_ArtDerSchiene As enumArtDerSchiene

#End Region

#Region "Methods"

        ''' <summary>
        ''' Builds a fresh menu on each call and replaces ContextMenu. The item Names must match the
        ''' strings tested in setContextMenuBySelctionChanged, because that method shows and hides
        ''' entries by name.
        ''' </summary>
        Public Overrides Sub buildContextMenu()
            Dim RailMenu As New ContextMenu


            'Add Command for setting the Railsize
            ' ----------------------------------------------------

            Dim settingRailSize As New Galnelio.Zeichnung.Controls.Menue.MenuItem
            settingRailSize.Name = "Cont_SetRailSize"
            settingRailSize.TextKey = ""
            RailMenu.MenuItems.Add(settingRailSize)
            ' The size entry starts hidden and the delete entry starts visible, which matches the
            ' unselected branch of setContextMenuBySelctionChanged. If the rail is already
            ' selected, they stay that way until that method runs.
            settingRailSize.Visible = False
            ' The size entry toggles selection through Rail_DoubleClick.
            AddHandler settingRailSize.Click, AddressOf Rail_DoubleClick

            'Menu Command for adding a command for having edit
            ' ---------------------------------------------------
            Dim deleteItem As New Galnelio.Zeichnung.Controls.Menue.MenuItem
            deleteItem.Name = "Cont_DeleteRail"
            deleteItem.TextKey = ""


            RailMenu.MenuItems.Add(deleteItem)
            deleteItem.Visible = True
            AddHandler deleteItem.Click, AddressOf DeleteItem_Click

            Me.ContextMenu = RailMenu

            ' Runs after ContextMenu is assigned, so the shared items land in the menu just built.
            Me.addCommonContextMenuItems(Me.ContextMenu)
        End Sub


        ''' <summary>
        ''' Maps positionInCM and m_Size into pixels. A rafter rail (rafterID &gt;= 0, tested first)
        ''' gets only the Y offset, a roofbeam rail only the X offset, and any other rail both. For
        ''' example, position (50, 20) with factors 2 and offsets (10, 5) gives (100, 45) on a
        ''' rafter, (110, 40) on a roofbeam and (110, 45) otherwise.
        ''' </summary>
        Public Overrides Sub scaleObject(ByVal factorX As Single, ByVal factorY As Single, ByVal offsetx As Single, ByVal offsetY As Single)
            If (rafterID >= 0) Then
                Me.Location = New Point( _
                            Math.Round(Me.positionInCM.X * factorX), _
                            Math.Round(Me.positionInCM.Y * factorY + offsetY))
            ElseIf (Me.roofbeamID >= 0) Then
                Me.Location = New Point( _
                        Math.Round(Me.positionInCM.X * factorX + offsetx), _
                        Math.Round(Me.positionInCM.Y * factorY))
            Else
                Me.Location = New Point( _
                        Math.Round(Me.positionInCM.X * factorX + offsetx), _
                        Math.Round(Me.positionInCM.Y * factorY + offsetY))
            End If

            ' Size is scaled without offsets. Math.Round uses banker's rounding, so 2.5 becomes 2
            ' and 3.5 becomes 4, and anything below 0.5 gives a zero-sized axis.
            Me.Size_cm = New Size( _
                Math.Round(m_Size.Width * factorX), _
                Math.Round(m_Size.Height * factorY))

        End Sub
        ''' <summary>
        ''' While selected, shows the CAD-load and size entries and hides delete; when not selected,
        ''' does the reverse. Items are matched by Name only, so a renamed item is simply no longer
        ''' toggled. Returns early when no menu exists yet.
        ''' </summary>
        Public Overrides Sub setContextMenuBySelctionChanged()
            If Me.ContextMenu Is Nothing Then
                Exit Sub
            End If


            If (Me.Selected) Then

                For Each item As System.Windows.Forms.MenuItem In Me.ContextMenu.MenuItems
                    If item.Name = "contextmenu.loadcadobejct.text" Then
                        item.Visible = True
                    End If

                    If item.Name = "Cont_SetRailSize" Then
                        item.Visible = True
                    End If

                    If item.Name = "Cont_DeleteRail" Then
                        item.Visible = False
                    End If
                Next

            Else
                For Each item As System.Windows.Forms.MenuItem In Me.ContextMenu.MenuItems
                    If item.Name = "contextmenu.loadcadobejct.text" Then
                        item.Visible = False
                    End If

                    If item.Name = "Cont_SetRailSize" Then
                        item.Visible = False
                    End If

                    If item.Name = "Cont_DeleteRail" Then
                        item.Visible = True
                    End If
                Next
            End If
        End Sub


        ''' <summary>
        ''' Does nothing without parentRoofElemente or while the roof does not allow manual editing,
        ''' leaving Visible unchanged. Otherwise the rail is shown and repainted only when it lies
        ''' within the visible frame and the mode is GestellsystemEbene, and hidden in every other
        ''' case. Any exception is discarded.
        ''' </summary>
        Public Overrides Sub updateImage()
            Try


                If Me.parentRoofElemente Is Nothing Then
                    Exit Sub
                End If


                If Me.parentRoofElemente.parentRoof.AllowDachManuellVerarbeiten = True Then
                    ' IsRailVisible is evaluated first, and AndAlso skips the mode check when it
                    ' returns False.
                    If Me.IsRailVisible() = True AndAlso Me.parentRoofElemente.DachModus = enumDachModus.GestellsystemEbene Then
                        Me.Visible = True

                        'redraw Background Image
                        Me.RedrawImage()
                    Else
                        Me.Visible = False
                    End If
                End If

            Catch ex As Exception
            End Try
        End Sub


        Protected Sub InitializeComponent()

        End Sub


        ''' <summary>
        ''' Stores the centimetre size first, so the value is kept even with no parent attached.
        ''' With a parent, the pixel size is width and height times GetFactor, e.g. 200 x 4 cm at
        ''' factor 1.5 gives 300 x 6 px. updateImage then repaints.
        ''' </summary>
        Public Property RailSize() As SizeF
            Get
                Return Me.m_Size
            End Get
            Set(ByVal value As SizeF)

                Me.m_Size = value

                If Me.parentRoofElemente Is Nothing Then
                    Exit Property
                End If

                ' A failure in GetFactor or in the size assignment is ignored, and updateImage
                ' still runs afterwards.
                Try
                    Me.Size_cm = New Size( _
                    Math.Round(value.Width * Me.parentRoofElemente.GetFactor), _
                    Math.Round(value.Height * Me.parentRoofElemente.GetFactor))
                Catch ex As Exception
                End Try

                Me.updateImage()

            End Set
        End Property

        ''' <summary>
        ''' Unlike RailSize, this setter has no null check, so parentRoofElemente and its parentRoof
        ''' must be set before assigning.
        ''' </summary>
        Public Property positionInCM() As PointF
            Get
                Return m_positionInCM
            End Get
            Set(ByVal value As PointF)
                Me.m_positionInCM = value

                Dim ScaleFactor As Decimal
                ScaleFactor = Me.parentRoofElemente.ScaleFactor / Me.parentRoofElemente.parentRoof.ScaleFactor

                ' Pixel location is position times the ratio of the two ScaleFactors, plus half of
                ' RoofpointSize_cm and the temporary offset. For example, X 100 with ratio 0.5,
                ' RoofpointSize_cm 8 and OffsetXTemp_cm 12 gives 50 + 4 + 12 = 66.
                Me.Location = New Point( _
                    Math.Round(Me.positionInCM.X * ScaleFactor + Me.parentRoofElemente.RoofpointSize_cm / 2 + Me.parentRoofElemente.OffsetXTemp_cm), _
                    Math.Round(Me.positionInCM.Y * ScaleFactor + Me.parentRoofElemente.RoofpointSize_cm / 2 + Me.parentRoofElemente.OffsetYTemp_cm))
            End Set
        End Property

        Public Property ArtDerSchiene() As enumArtDerSchiene
            Get
                Return Me.m_ArtDerSchiene
            End Get
            Set(ByVal value As enumArtDerSchiene)
                Me.m_ArtDerSchiene = value
            End Set
        End Property

        ''' <summary>
        ''' A rafter-hosted rail takes its left edge from the rafter alone, and positionInCM.X is
        ''' not added.
        ''' </summary>
        Public ReadOnly Property Left_cm() As Single
            Get
                If Not (Me.parentRafter Is Nothing) Then
                    Return parentRafter.leftInCM
                End If

                Return Me.positionInCM.X
            End Get
        End Property
        ''' <summary>
        ''' Adds the centimetre width to Left_cm, so it follows Left_cm's rafter rule.
        ''' </summary>
        Public ReadOnly Property Right_cm() As Single
            Get
                Return Me.Left_cm + Me.RailSize.Width
            End Get
        End Property
        ''' <summary>
        ''' Vertical counterpart of Left_cm: a roofbeam-hosted rail takes its top from the beam
        ''' alone.
        ''' </summary>
        Public ReadOnly Property Top_cm() As Single
            Get
                If Not (Me.parentRoofbeam Is Nothing) Then
                    Return parentRoofbeam.TopInCM
                End If

                Return positionInCM.Y
            End Get
        End Property
        Public ReadOnly Property Bottom_cm() As Single
            Get
                Return Me.Top_cm + Me.RailSize.Height
            End Get
        End Property
        ''' <summary>
        ''' Uses the longer side, so the result is the rail length in metres whatever its
        ''' orientation; e.g. 350 x 4 cm gives 3.5.
        ''' </summary>
        Public ReadOnly Property Laenge_m() As Single
            Get

                Return Math.Max(Me.RailSize.Width, Me.RailSize.Height) / 100
            End Get

        End Property

        ''' <summary>
        ''' Fills a bitmap of the control's pixel size with the brush that getBrushRail picks from
        ''' selection state and rail kind, then hands it to setImage. A zero width or height makes
        ''' the Bitmap constructor throw; the catch swallows this, so the previous image stays.
        ''' </summary>
        Public Sub RedrawImage()
            Try

                Dim bmp As New Bitmap(Me.Width, Me.Height)


                Dim g As Graphics
                g = Graphics.FromImage(bmp)
                g.FillRectangle(Me.parentRoofElemente.parentRoof.getBrushRail(Me.Selected, Me.ArtDerSchiene), _
                    New RectangleF(New Point(0, 0), Me.Size_cm))
                g.Dispose()

                Me.setImage(bmp)
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Tests the horizontal axis only. Returns False when the right edge is at or left of 0, or
        ''' when the left edge is at or beyond the frame's client width minus AutoScrollPosition.X.
        ''' </summary>
        Private Function IsRailVisible() As Boolean
            If Me.Right <= 0 Then
                Return False
            End If

            Dim parentroofframeRectangle As Rectangle = CType(Me.parentRoofElemente.parentRoof.RoofFrame, Control).ClientRectangle

            ' AutoScrollPosition.X is zero or negative when scrolled, so subtracting it raises the
            ' limit; e.g. width 800 scrolled by 200 gives X = -200 and a limit of 1000.
            If Me.Left >= (parentroofframeRectangle.Width - CType(Me.parentRoofElemente.parentRoof.RoofFrame, ScrollableControl).AutoScrollPosition.X) Then
                Return False
            End If

            Return True
        End Function
        Private Sub EnableRafterPoints()
            Dim dachtyp As Galnelio.Typ.Dachkonstruktion = Me.parentRoofElemente.parentRoof.DachKonstruktion
            If dachtyp = Dachkonstruktion.SPARRENDACH Then

            ElseIf dachtyp = Dachkonstruktion.PFETTENDACH Then

            End If
        End Sub
        Private Sub DisableRafterPoints()
            Dim dachtyp As Galnelio.Typ.Dachkonstruktion = Me.parentRoofElemente.parentRoof.DachKonstruktion
            If dachtyp = Dachkonstruktion.SPARRENDACH Then

            ElseIf dachtyp = Dachkonstruktion.PFETTENDACH Then

            End If
        End Sub
        ''' <summary>
        ''' Returns four corners in metres relative to the lower-left roof point, with Y measured
        ''' upward by subtracting from UntenLinks.Y. UntenLinks.X is divided by 10 or 1000 below, so
        ''' it is handled as millimetres while UntenLinks.Y is handled as metres. Throws
        ''' InvalidOperationException without parent roof elements.
        ''' </summary>
        Public Function getEckpunkte_m() As List(Of PointF)
            If Me.parentRoofElemente Is Nothing Then
                Throw New System.InvalidOperationException()
            End If

            Dim UntenLinks As PointF = Me.parentRoofElemente.getPunktDesDachesUntenLinks_m()

            Dim returnValue As New List(Of PointF)

            If Not (Me.parentRafter Is Nothing) Then
                ' Rafter branch: X is rafter left plus position X, and the first two corners lie
                ' on the lower edge. Example: leftInCM 300, UntenLinks.X 1000, position (20, 50),
                ' size 4 x 400, UntenLinks.Y 10. X = (300 - 100 + 20) / 100 = 2.2 and 2.24; Y = 10
                ' - 4.5 = 5.5 and 10 - 0.5 = 9.5.
                returnValue.Add(New PointF( _
                      (Me.parentRafter.leftInCM - (UntenLinks.X / 10) + CType(positionInCM.X, Single)) / 100, _
                      UntenLinks.Y - ((CType(positionInCM.Y, Single) / 100) + Me.RailSize.Height / 100)))

                returnValue.Add(
                    New PointF( _
                    (Me.parentRafter.leftInCM - (UntenLinks.X / 10) + CType(positionInCM.X, Single) + Me.RailSize.Width) / 100, _
                    UntenLinks.Y - (CType(positionInCM.Y, Single) / 100 + (Me.RailSize.Height / 100))))


                returnValue.Add(New PointF((Me.parentRafter.leftInCM - (UntenLinks.X / 10) + CType(positionInCM.X, Single) + Me.RailSize.Width) / 100, _
                    UntenLinks.Y - (CType(positionInCM.Y, Single) / 100)))

                returnValue.Add(New PointF((Me.parentRafter.leftInCM - (UntenLinks.X / 10) + CType(positionInCM.X, Single)) / 100, _
                      UntenLinks.Y - (CType(positionInCM.Y, Single) / 100)))
            ElseIf Not (Me.parentRoofbeam Is Nothing) Then
                'Farhlat des Pfettendaches!

                'Abstand von der Linken Linie zum Blockanfang auch von links in "M"
                Dim abstand_links_pfette As Single = -UntenLinks.X / 1000


                ' Roofbeam branch adds the beam's TopInCM to position Y and starts at the upper
                ' edge, so its vertical corner order is the reverse of the rafter branch.
                returnValue.Add(New PointF(abstand_links_pfette + Me.positionInCM.X / 100, UntenLinks.Y - (Me.parentRoofbeam.TopInCM + Me.positionInCM.Y) / 100))

                returnValue.Add(New PointF( _
                    abstand_links_pfette + Me.positionInCM.X / 100 + Me.RailSize.Width / 100, _
                    UntenLinks.Y - (Me.parentRoofbeam.TopInCM + Me.positionInCM.Y) / 100))

                returnValue.Add(New PointF( _
                    abstand_links_pfette + Me.positionInCM.X / 100 + Me.RailSize.Width / 100, _
                         UntenLinks.Y - (Me.parentRoofbeam.TopInCM + Me.positionInCM.Y + Me.RailSize.Height) / 100))

                returnValue.Add(New PointF( _
                    abstand_links_pfette + Me.positionInCM.X / 100, _
                        UntenLinks.Y - (Me.parentRoofbeam.TopInCM + Me.positionInCM.Y + Me.RailSize.Height) / 100))

            Else

                'bloss nach Links & unten
                returnValue.Add(New PointF((Me.positionInCM.X * 10 - UntenLinks.X) / 1000, UntenLinks.Y - (Me.positionInCM.Y) / 100))
                ' With no parent, position alone is used. X is converted to millimetres, shifted
                ' by UntenLinks.X and divided by 1000; e.g. position X 250 and UntenLinks.X 500
                ' gives (2500 - 500) / 1000 = 2.0 m.
                returnValue.Add(New PointF( _
                    ((Me.positionInCM.X * 10 + Me.RailSize.Width * 10 - UntenLinks.X) / 1000), _
                    UntenLinks.Y - (Me.positionInCM.Y) / 100))

                returnValue.Add(New PointF( _
                    ((Me.positionInCM.X * 10 + Me.RailSize.Width * 10 - UntenLinks.X) / 1000), _
                    UntenLinks.Y - ((Me.positionInCM.Y) / 100 + (Me.RailSize.Height) / 100)))

                returnValue.Add(New PointF( _
                    ((Me.positionInCM.X * 10 - UntenLinks.X) / 1000), _
                      UntenLinks.Y - ((Me.positionInCM.Y) / 100 + (Me.RailSize.Height) / 100)))

            End If


            Return returnValue
        End Function

        ''' <summary>
        ''' Assigning RailSize already resizes using the parent's GetFactor and calls updateImage.
        ''' Size_cm is then overwritten with separate X and Y factors, so the final pixel size
        ''' follows the arguments; e.g. 100 x 5 cm at 2 and 3 gives 200 x 15.
        ''' </summary>
        Public Sub setRailSizeOhneEvent_cm(ByVal p_RailSize_cm As SizeF, ByVal p_roofFactorX As Single, ByVal p_roofFactorY As Single)
            Me.RailSize = p_RailSize_cm
            Try
                Me.Size_cm = New Size( _
                        Math.Round(p_RailSize_cm.Width * p_roofFactorX), _
                        Math.Round(p_RailSize_cm.Height * p_roofFactorY))
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Top-left corner in millimetres. X comes from the rafter's leftInCM for rafter rails, Y
        ''' from the beam's TopInCM for roofbeam rails, and both from the position otherwise; e.g.
        ''' leftInCM 120 and position Y 35 give (1200, 350). Throws without parent roof elements,
        ''' and so do the path overloads that call it.
        ''' </summary>
        Public Function getPosition_mm() As PointF
            If Me.parentRoofElemente Is Nothing Then
                Throw New System.InvalidOperationException()
            End If

            Dim X_mm As Decimal = 0
            Dim Y_mm As Decimal = 0
            If Not (Me.parentRafter Is Nothing) Then
                X_mm = Me.parentRafter.leftInCM * 10
                Y_mm = Me.positionInCM.Y * 10

            ElseIf Not (Me.parentRoofbeam Is Nothing) Then
                X_mm = Me.positionInCM.X * 10
                Y_mm = Me.parentRoofbeam.TopInCM * 10

            Else
                X_mm = Me.positionInCM.X * 10
                Y_mm = Me.positionInCM.Y * 10

            End If


            Return New PointF(X_mm, Y_mm)
        End Function
        ''' <summary>
        ''' Closed polygon starting top-left, going down, across and back up. getPosition_mm is
        ''' re-evaluated for each coordinate, so host and position must not change meanwhile. The
        ''' caller owns and must dispose the path, as istHorizontal does with Using.
        ''' </summary>
        Public Overloads Function GetGraphicsPath_mm() As System.Drawing.Drawing2D.GraphicsPath
            Dim returnValue As New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)

            Dim listeCoordinatesInmm As New List(Of PointF)

            listeCoordinatesInmm.Add(New PointF(Me.getPosition_mm().X, Me.getPosition_mm.Y))
            listeCoordinatesInmm.Add(New PointF( _
                     Me.getPosition_mm.X, _
                     Me.getPosition_mm.Y + (Me.RailSize.Height * 10)))
            listeCoordinatesInmm.Add(New PointF( _
                     Me.getPosition_mm().X + (Me.RailSize.Width * 10), _
                     Me.getPosition_mm.Y + (Me.RailSize.Height * 10)))
            listeCoordinatesInmm.Add(New PointF( _
                     Me.getPosition_mm().X + (Me.RailSize.Width * 10), _
                     Me.getPosition_mm.Y))

            returnValue.AddPolygon(listeCoordinatesInmm.ToArray)


            Return returnValue
        End Function
        ''' <summary>
        ''' Same rectangle at the rail's own position, but with a caller-supplied centimetre size
        ''' instead of RailSize; the rail itself is not changed.
        ''' </summary>
        Public Overloads Function GetGraphicsPath_mm(ByVal p_AbweichendeRailSize_cm As SizeF) As System.Drawing.Drawing2D.GraphicsPath
            Dim returnValue As New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)

            Dim listeCoordinatesInmm As New List(Of PointF)


            listeCoordinatesInmm.Add(New PointF(Me.getPosition_mm().X, Me.getPosition_mm.Y))
            listeCoordinatesInmm.Add(New PointF( _
                     Me.getPosition_mm.X, _
                     Me.getPosition_mm.Y + (p_AbweichendeRailSize_cm.Height * 10)))
            listeCoordinatesInmm.Add(New PointF( _
                     Me.getPosition_mm().X + (p_AbweichendeRailSize_cm.Width * 10), _
                     Me.getPosition_mm.Y + (p_AbweichendeRailSize_cm.Height * 10)))
            listeCoordinatesInmm.Add(New PointF( _
                     Me.getPosition_mm().X + (p_AbweichendeRailSize_cm.Width * 10), _
                     Me.getPosition_mm.Y))

            returnValue.AddPolygon(listeCoordinatesInmm.ToArray)


            Return returnValue
        End Function
        ''' <summary>
        ''' Built purely from the arguments and independent of parent state. Position (10, 20) and
        ''' size (4, 300) give corners (100, 200), (100, 3200), (140, 3200), (140, 200).
        ''' </summary>
        Public Overloads Function GetGraphicsPath_mm(ByVal p_AbweichendePosition_cm As PointF, ByVal p_AbweichendeRailSize_cm As SizeF) As System.Drawing.Drawing2D.GraphicsPath
            Dim returnValue As New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)

            Dim listeCoordinatesInmm As New List(Of PointF)


            listeCoordinatesInmm.Add(New PointF( _
                                     p_AbweichendePosition_cm.X * 10, _
                                     p_AbweichendePosition_cm.Y * 10))
            listeCoordinatesInmm.Add(New PointF( _
                     p_AbweichendePosition_cm.X * 10, _
                                    (p_AbweichendePosition_cm.Y + p_AbweichendeRailSize_cm.Height) * 10))
            listeCoordinatesInmm.Add(New PointF( _
                (p_AbweichendePosition_cm.X + p_AbweichendeRailSize_cm.Width) * 10, _
                (p_AbweichendePosition_cm.Y + p_AbweichendeRailSize_cm.Height) * 10))
            listeCoordinatesInmm.Add(New PointF( _
                                     (p_AbweichendePosition_cm.X + p_AbweichendeRailSize_cm.Width) * 10, _
                                     p_AbweichendePosition_cm.Y * 10))

            returnValue.AddPolygon(listeCoordinatesInmm.ToArray)

            Return returnValue
        End Function
        ''' <summary>
        ''' Uses the given centimetre position with the current RailSize. It does not go through
        ''' getPosition_mm, so rafter or roofbeam coordinates are not applied.
        ''' </summary>
        Public Overloads Function GetGraphicsPath_mm(ByVal p_AbweichendePosition_cm As PointF) As System.Drawing.Drawing2D.GraphicsPath
            Dim returnValue As New Drawing2D.GraphicsPath(Drawing2D.FillMode.Winding)

            Dim listeCoordinatesInmm As New List(Of PointF)


            listeCoordinatesInmm.Add(New PointF( _
                  p_AbweichendePosition_cm.X * 10, _
                    p_AbweichendePosition_cm.Y * 10))

            listeCoordinatesInmm.Add(New PointF( _
                     p_AbweichendePosition_cm.X * 10, _
                    (p_AbweichendePosition_cm.Y + Me.RailSize.Height) * 10))

            listeCoordinatesInmm.Add(New PointF( _
                                       (p_AbweichendePosition_cm.X + Me.RailSize.Width) * 10, _
                                       (p_AbweichendePosition_cm.Y + Me.RailSize.Height) * 10))
            listeCoordinatesInmm.Add(New PointF( _
                                       (p_AbweichendePosition_cm.X + Me.RailSize.Width) * 10, _
                                       p_AbweichendePosition_cm.Y * 10))


            returnValue.AddPolygon(listeCoordinatesInmm.ToArray)
            Return returnValue
        End Function


        ''' <summary>
        ''' Bounds of the millimetre path scale both sides by 10, so this compares RailSize width
        ''' and height. A square rail is neither horizontal nor vertical, because both tests are
        ''' strict. Inherits getPosition_mm's exception when there is no parent.
        ''' </summary>
        Public Function istHorizontal() As Boolean
            Dim recRoof As RectangleF
            Using path As Drawing2D.GraphicsPath = Me.GetGraphicsPath_mm
                recRoof = path.GetBounds
            End Using


            If (recRoof.Width > recRoof.Height) Then
                Return True
            End If

            Return False
        End Function
        ''' <summary>
        ''' Counterpart of istHorizontal; for any rail, at most one of the two returns True.
        ''' </summary>
        Public Function IstVertikal() As Boolean
            Dim recRoof As RectangleF
            Using path As Drawing2D.GraphicsPath = Me.GetGraphicsPath_mm
                recRoof = path.GetBounds
            End Using


            If (recRoof.Height > recRoof.Width) Then
                Return True
            End If

            Return False
        End Function
#End Region

#Region "Eventhandler"
        ''' <summary>
        ''' Both helper calls read DachKonstruktion through parentRoof, so that chain must be set
        ''' beyond the parentRoofElemente check here.
        ''' </summary>
        Private Sub Rail_SelectionChanged(ByVal p_sender As Object, ByVal p_value As Boolean)
            If Me.parentRoofElemente Is Nothing Then
                Exit Sub
            End If


            If Me.Selected Then
                Me.EnableRafterPoints()

                If Me.ArtDerSchiene <> enumArtDerSchiene.Grundschiene Then
                    Exit Sub
                End If
            Else
                Me.DisableRafterPoints()
            End If
        End Sub
        Private Sub Rail_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Try
                Me.updateImage()

            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' On an enabled rail with a parent, toggles Selected, then has the parent show its
        ''' manual-change message and rebuild its elements. The size menu entry reuses this handler,
        ''' so choosing it also toggles selection.
        ''' </summary>
        Private Sub Rail_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
            If (Me.Enabled = True) Then

                If Me.parentRoofElemente Is Nothing Then
                    Exit Sub
                End If

                If Me.Selected Then
                    Me.Selected = False
                Else
                    Me.Selected = True
                End If

                ' Runs after the toggle, so both parent calls see the new Selected value.
                Me.parentRoofElemente.zeigeMeldungStatikWurdeManuelGeaender(Me, e)

                Me.parentRoofElemente.UpdateRoofElemente()
            Else
                Exit Sub
            End If
        End Sub

        ''' <summary>
        ''' Removes this rail from the parent's ListeSchienen and lets UpdateRoof redraw. There is
        ''' no null check, so parentRoofElemente must be set. Removing an instance not in the list
        ''' does nothing, and an UpdateRoof failure is ignored after the removal has already taken
        ''' place.
        ''' </summary>
        Private Sub DeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            parentRoofElemente.ListeSchienen.Remove(Me)
            Try
                parentRoofElemente.UpdateRoof()
            Catch ex As Exception
            End Try
        End Sub
#End Region

    End Class
End Namespace
