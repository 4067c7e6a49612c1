' Draws and manages one roof object on the roof drawing. It keeps the object's corners twice: in
' centimetres in m_PointsInCM and in pixels in m_Points. From the pixel corners it builds the
' control Region, a border band and a 2-pixel outline, and updateImage paints a bitmap from these
' regions. scaleObject maps the centimetre corners to pixels and passes them to the ObjectPoints
' setter, which rebuilds the regions before the image, because updateImage fills the regions that
' UpdateRegion leaves behind. Shading geometry is built in metres relative to the roof's
' lower-left corner and handed to the Data.Dachobjekt from getData. Context-menu visibility is
' recomputed on each popup, and mouse handlers turn pixel drags into shift and track calls on
' parentRoofElemente.
Imports System.Drawing.Drawing2D

Namespace Controls

    Partial Public Class Dachobjekt
        Inherits Item

#Region "Objektspezifische Eigenschaften und Methoden"
        ''' <summary>
        ''' Builds the flat outline in metres: x is measured from the roof's lower-left corner and y
        ''' runs the other way to the centimetre y. Example: a corner at (250, 100) cm with a
        ''' lower-left corner of (1.0, 3.0) m gives (2.5 - 1.0, 3.0 - 1.0, 0) = (1.5, 2.0, 0). A new
        ''' list is returned on each call.
        ''' </summary>
        Protected Overridable Function getTempListePunkte3DOhneZ_m() As List(Of Galnelio.Verschattung.Point3D)
            Dim tempListePunkt3D As New List(Of Galnelio.Verschattung.Point3D)
            'Objektposition
            Dim EckpunktObjektUntenLinks As PointF = Me.parentRoofElemente.getPunktDesDachesUntenLinks_m()
            'alle Objektkoordinaten in Meter, z wird erstmal 0 gesetzt.
            For Each punktCM As PointF In ObjectPointsInCM
                tempListePunkt3D.Add(New Galnelio.Verschattung.Point3D(CDec(punktCM.X / 100 - EckpunktObjektUntenLinks.X), CDec(EckpunktObjektUntenLinks.Y - punktCM.Y / 100), 0D))
            Next
            Return tempListePunkt3D
        End Function

        ''' <returns>Punktliste im Uhrzeigersinn.</returns>
        Public Overrides Function getPoints3DClockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As Galnelio.Verschattung.Point3D()

            Dim listClockwise As List(Of Galnelio.Verschattung.Point3D)
            Dim itemDachobjekt As Galnelio.Dachzeichnung.Data.Dachobjekt

            ' The flat outline is built before the data object is fetched, because the data object
            ' only lifts these points and does not read the corners itself.
            listClockwise = getTempListePunkte3DOhneZ_m()
            ' getData(False) also resets the data object's Selected flag to False as a side effect
            ' of fetching it.
            itemDachobjekt = Me.getData(False)
            If itemDachobjekt Is Nothing Then
                ' Without a data object the result is a freshly built flat outline with every z
                ' left at 0, so callers still get one point per corner.
                Return getTempListePunkte3DOhneZ_m().ToArray
            End If
            ' The data object receives the flat points together with the main roof's ridge height,
            ' width, depth and pitch in radians, and returns the final clockwise list.
            listClockwise = itemDachobjekt.getPoints3DClockwise_m(listClockwise, p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass)
            Return listClockwise.ToArray

        End Function


        Public Overrides Function getShadyID() As String
            ' The shading ID comes from the module function for roof objects, keyed on this
            ' control's ID, so two controls with the same ID give the same shading ID.
            Return Galnelio.Zeichnung.Verschattung.ModVerschattung.getShadyIDDachobjekt(Me.ID)
        End Function

        Public Overrides Function getFurtherShadyObjects() As Galnelio.Verschattung.IShady()
            Dim tempData As Galnelio.Dachzeichnung.Data.Dachobjekt = Me.getData(False)
            ' Returns Nothing rather than an empty array when no data object exists, so callers
            ' must check for Nothing.
            If tempData Is Nothing Then Return Nothing
            Return tempData.getFurtherShadyObjects
        End Function

        ''' <summary>
        ''' Rebuilds the whole context menu. The Name given to each item is the key that
        ''' setContextMenuBySelctionChanged later matches to show or hide it, so renaming an item
        ''' here breaks that matching.
        ''' </summary>
        Public Overrides Sub buildContextMenu()
            Dim neuesContextMenu As ContextMenu

            Dim changeImage As Galnelio.Zeichnung.Controls.Menue.MenuItem
            Dim copyDachobjektMenuItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
            Dim cutDachobjektMenuItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
            Dim deleteMenuItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
            Dim TrenneBaufladerMenuItem As Galnelio.Zeichnung.Controls.Menue.MenuItem
            Dim menuItemElemente As Galnelio.Zeichnung.Controls.Menue.MenuItem
            Dim MenuItemBaufladerAnschliessen As Galnelio.Zeichnung.Controls.Menue.MenuItem

            neuesContextMenu = New ContextMenu

            changeImage = New Galnelio.Zeichnung.Controls.Menue.MenuItem
            changeImage.Name = "mnuAddBild"
            changeImage.TextKey = "mnuTextZeigeBild"
            neuesContextMenu.MenuItems.Add(changeImage)
            changeImage.Visible = False
            ' The image item starts hidden, and a click on it toggles the selection through the
            ' same handler as a double-click.
            AddHandler changeImage.Click, AddressOf pictureBox_DoubleClick

            TrenneBaufladerMenuItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
            TrenneBaufladerMenuItem.Name = "mnuBaufladerTrennen"
            TrenneBaufladerMenuItem.TextKey = "mnuTextBaufladerEntfernen"
            neuesContextMenu.MenuItems.Add(TrenneBaufladerMenuItem)
            TrenneBaufladerMenuItem.Visible = True
            ' The separate item also toggles the selection through the double-click handler.
            AddHandler TrenneBaufladerMenuItem.Click, AddressOf pictureBox_DoubleClick

            deleteMenuItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
            deleteMenuItem.Name = "mnuDelete"
            deleteMenuItem.TextKey = "mnuTextDelete"
            neuesContextMenu.MenuItems.Add(deleteMenuItem)
            deleteMenuItem.Visible = False
            ' The delete item starts hidden, and setContextMenuBySelctionChanged decides later
            ' whether it is shown.
            AddHandler deleteMenuItem.Click, AddressOf DeleteItem_Click

            copyDachobjektMenuItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
            copyDachobjektMenuItem.Name = "mnuCopyDachobjektMenuItem"
            copyDachobjektMenuItem.TextKey = "mnuTextkopieren"
            neuesContextMenu.MenuItems.Add(copyDachobjektMenuItem)
            copyDachobjektMenuItem.Visible = True
            AddHandler copyDachobjektMenuItem.Click, AddressOf CopyItem_Click

            cutDachobjektMenuItem = New Galnelio.Zeichnung.Controls.Menue.MenuItem
            ' This Name is the same as the copy item's, so every visibility rule keyed on
            ' "mnuCopyDachobjektMenuItem" switches the cut and copy items together.
            cutDachobjektMenuItem.Name = "mnuCopyDachobjektMenuItem"
            cutDachobjektMenuItem.TextKey = "mnuTextAusschneiden"
            neuesContextMenu.MenuItems.Add(cutDachobjektMenuItem)
            cutDachobjektMenuItem.Visible = True
            AddHandler cutDachobjektMenuItem.Click, AddressOf CutItem_Click

            MenuItemBaufladerAnschliessen = New Galnelio.Zeichnung.Controls.Menue.MenuItem
            MenuItemBaufladerAnschliessen.Name = "mnuBaufladerAnschliessen"
            MenuItemBaufladerAnschliessen.TextKey = "mnuTextBaufladerVerschieben"
            ' This item is added with no Click handler, and its visibility is set only by
            ' setContextMenuBySelctionChanged.
            neuesContextMenu.MenuItems.Add(MenuItemBaufladerAnschliessen)

            ' The menu has to be assigned before addCommonContextMenuItems runs, because the
            ' shared items are added to Me.ContextMenu.
            Me.ContextMenu = neuesContextMenu
            Me.addCommonContextMenuItems(Me.ContextMenu)

            ' The properties item is appended after the shared items, so it is always the last
            ' entry. No visibility rule matches its Name, so it stays visible.
            menuItemElemente = New Galnelio.Zeichnung.Controls.Menue.MenuItem
            menuItemElemente.Name = "mnuChangeEigenschaft"
            menuItemElemente.TextKey = "mnuTextEigenschaft"
            menuItemElemente.Visible = True
            AddHandler menuItemElemente.Click, AddressOf EigenschaftItem_Click
            Me.ContextMenu.MenuItems.Add(menuItemElemente)

            ' Visibility is recomputed each time the menu opens, so changes to selection or raster
            ' state made since the last popup take effect.
            AddHandler Me.ContextMenu.Popup, AddressOf contextmenu_popup
        End Sub

        ''' <summary>
        ''' Scales the points in cm to the drawing; the bounding rectangle of the scaled points gives
        ''' location and size. The points count upwards from the roof's lower left, the drawing
        ''' downwards from its top: like the roof points, y is taken from the roof's Origin_cm.
        ''' </summary>
        Public Overrides Sub scaleObject(ByVal factorX As Single, ByVal factorY As Single, ByVal offsetx As Single, ByVal offsetY As Single)
            If Me.m_PointsInCM Is Nothing Then Return
            ' Without a parent roof the y origin falls back to 0, and the pixel y then becomes the
            ' negated centimetre y, scaled.
            Dim ursprungY_cm As Single = If(Me.parentRoofElemente IsNot Nothing, Me.parentRoofElemente.Origin_cm.Y, 0.0F)
            Dim points(Me.m_PointsInCM.Length - 1) As System.Drawing.Point
            For i As Integer = 0 To Me.m_PointsInCM.Length - 1
                ' Example: the point (300, 50) cm with an origin y of 400, both factors 0.5 and
                ' both offsets 10 gives (300*0.5+10, (400-50)*0.5+10) = (160, 185).
                points(i) = New System.Drawing.Point(CInt(Me.m_PointsInCM(i).X * factorX + offsetx), CInt((ursprungY_cm - Me.m_PointsInCM(i).Y) * factorY + offsetY))
            Next
            ' m_Points must be set before GetRectangle is called, because GetRectangle reads only
            ' m_Points.
            Me.m_Points = points
            Dim rect As Rectangle = Me.GetRectangle()
            Me.Location = rect.Location
            Me.Size_cm = rect.Size
            ' Location and Size_cm are set before the ObjectPoints setter runs, because its
            ' UpdateRegion builds m_OutOfRegion from Size_cm and updateImage sizes the bitmap from
            ' Width and Height.
            Me.ObjectPoints = points
        End Sub

        Public Overrides Sub updateImage()

            Dim img As Bitmap
            Dim gr As Graphics
            Dim figureModulrahmen As Single
            Dim br As LinearGradientBrush
            Dim punktOben As PointF
            Dim rect As Rectangle
            Dim rectVerschoben As Rectangle
            Dim rotation As Single
            Dim drehung As Single
            Dim bildTop As Single
            Dim dreieckDrehung As Single
            Dim figureLeft As Single
            Dim figureTop As Single
            Dim transparentFarbe As Color

            ' A control with zero or negative area gets no new image, since a Bitmap cannot be
            ' created with a zero dimension. The previous image stays in place.
            If Me.Width * Me.Height <= 0 Then
                Exit Sub
            End If

            img = New Bitmap(Me.Width, Me.Height)
            gr = Graphics.FromImage(img)

            'Hintergrund immer transparent
            gr.Clear(Color.Transparent)

            ' The border width in pixels, used below to move the selection marker inside the
            ' border.
            figureModulrahmen = Me.m_Rand_cm * Me.parentRoofElemente.GetFactor

            If Me.BildAnzeigen AndAlso Me.m_Bild IsNot Nothing Then

                ' Dormer types are filled with the roof's tile colour and all other types with
                ' white, under the image that is drawn next.
                Select Case Me.m_Typ
                    Case enumDisturbObjektType.GaubeKreis, enumDisturbObjektType.GaubeDreieck, enumDisturbObjektType.GaubeRechteck
                        Using fuellBrush As New SolidBrush(Me.parentRoofElemente.parentRoof.farbEinstellung.ZiegelModulebene)
                            gr.FillRegion(fuellBrush, Me.Region)
                        End Using
                    Case Else
                        Using fuellBrush As New SolidBrush(Color.FromArgb(255, 255, 255))
                            gr.FillRegion(fuellBrush, Me.Region)
                        End Using
                End Select

                ' On flat roofs and facades the image may have to be rotated to follow the roof
                ' orientation, unless the roof is parallel.
                If Me.parentRoofElemente.parentRoof.Dachart = Galnelio.Typ.Dachart.FLACHDACH OrElse Me.parentRoofElemente.parentRoof.Dachart = Galnelio.Typ.Dachart.FASSADE Then

                    If Me.m_Typ = enumDisturbObjektType.GaubeDreieck Then
                        dreieckDrehung = 0
                        If Not Me.parentRoofElemente.parentRoof.Dachparallel Then
                            dreieckDrehung = Me.parentRoofElemente.parentRoof.Ausrichtung_grad - 180
                        End If

                        ' Brings the rotation into the range above -90 and up to 0. Example: an
                        ' orientation of 250 gives 70, then -20. An orientation of 60 gives -120,
                        ' then -30. An orientation of 180 gives 0.
                        If dreieckDrehung > 0 Then
                            While dreieckDrehung > 0
                                dreieckDrehung -= 90
                            End While
                        Else
                            While dreieckDrehung <= -90
                                dreieckDrehung += 90
                            End While
                        End If

                        If dreieckDrehung = 0 Then
                            ' With no rotation the triangle image starts at the control's left
                            ' edge, at the height of corner 1 relative to the control top.
                            gr.DrawImage(Me.m_Bild, 0.0F, Me.ObjectPoints(1).Y - Me.Location.Y, Me.m_A_cm * Me.parentRoofElemente.GetFactor, Me.m_B_cm * Me.parentRoofElemente.GetFactor)
                        Else
                            gr.RotateTransform(dreieckDrehung)
                            figureTop = 0
                            ' The y offset sqrt(C² - (A/2)²) is the height of an isosceles
                            ' triangle with base A_cm and legs C_cm. Example: A = 100 and C = 130
                            ' gives sqrt(16900 - 2500) = 120 cm before scaling.
                            gr.DrawImage(Me.m_Bild, -Me.m_A_cm * Me.parentRoofElemente.GetFactor / 2, CSng(Math.Sqrt(Me.m_C_cm * Me.m_C_cm - Me.m_A_cm / 2 * (Me.m_A_cm / 2)) * Me.parentRoofElemente.GetFactor), Me.m_A_cm * Me.parentRoofElemente.GetFactor, Me.m_B_cm * Me.parentRoofElemente.GetFactor)
                            ' The rotation is undone so that the border and selection drawing
                            ' below uses unrotated coordinates.
                            gr.RotateTransform(-dreieckDrehung)
                        End If

                    Else
                        rect = GetRectangle()
                        rotation = 0
                        If Not Me.parentRoofElemente.parentRoof.Dachparallel Then
                            ' rotation has the opposite sign to the angle drehung computed below.
                            ' Its zero case means an orientation of exactly 180.
                            rotation = 180 - Me.parentRoofElemente.parentRoof.Ausrichtung_grad
                        End If

                        If rotation = 0 Then
                            rect = GetRectangle()
                            ' GetRectangle is in the parent's pixel coordinates, so Left and Top
                            ' are subtracted to draw in the control's own coordinates. Right after
                            ' scaleObject this gives an offset of (0, 0).
                            gr.DrawImage(Me.m_Bild, rect.X - Me.Left, rect.Y - Me.Top, rect.Width, rect.Height)
                        Else
                            bildTop = Me.ObjectPoints(1).Y - Me.Location.Y
                            drehung = 0
                            If Not Me.parentRoofElemente.parentRoof.Dachparallel Then
                                drehung = Me.parentRoofElemente.parentRoof.Ausrichtung_grad - 180
                            End If

                            If drehung > 0 Then
                                While drehung > 0
                                    drehung -= 90
                                End While
                            Else
                                While drehung <= -90
                                    drehung += 90
                                End While
                            End If

                            ' drehung can still reach 0 when the orientation differs from 180 by a
                            ' multiple of 90. Example: 270 gives 90, then 0. In that case the
                            ' image is drawn unrotated at bildTop.
                            If drehung = 0 Then
                                gr.DrawImage(Me.m_Bild, 0.0F, bildTop, Me.m_A_cm * Me.parentRoofElemente.GetFactor, Me.m_B_cm * Me.parentRoofElemente.GetFactor)
                            Else
                                gr.RotateTransform(drehung)

                                ' Folds rotation into the angle used for the draw offset. Example:
                                ' an orientation of 200 gives rotation -20 and drehung -70. -20
                                ' falls in the second case and becomes 20, so the image starts at
                                ' (-bildTop·cos 20°, bildTop·sin 20°).
                                If rotation > 0 AndAlso rotation <= 90 Then
                                    rotation = 90 - rotation
                                ElseIf rotation <= 0 AndAlso rotation > -90 Then
                                    rotation = -rotation
                                ElseIf rotation > 90 AndAlso rotation <= 180 Then
                                    rotation = 180 - rotation
                                ElseIf rotation <= -90 AndAlso rotation > -180 Then
                                    rotation = -rotation - 90
                                End If

                                figureLeft = 0
                                gr.DrawImage(Me.m_Bild, CSng(-bildTop * Math.Cos(rotation / 180 * Math.PI)), CSng(bildTop * Math.Sin(rotation / 180 * Math.PI)), Me.m_A_cm * Me.parentRoofElemente.GetFactor, Me.m_B_cm * Me.parentRoofElemente.GetFactor)
                                ' The rotation is undone so that the border and selection drawing
                                ' below uses unrotated coordinates.
                                gr.RotateTransform(-drehung)
                            End If
                        End If
                    End If

                Else

                    ' Pitched roofs draw every type without rotation, stretched over the bounding
                    ' rectangle of the pixel corners.
                    If Me.m_Typ = enumDisturbObjektType.GaubeDreieck Then
                        rect = GetRectangle()
                        rectVerschoben = New Rectangle(rect.X - Me.Left, rect.Y - Me.Top, rect.Width, rect.Height)
                        br = New LinearGradientBrush(rectVerschoben, Color.Transparent, Color.Transparent, LinearGradientMode.Horizontal)
                        gr.FillRegion(br, Me.Region)
                        br.Dispose()

                        punktOben = Me.ObjectPointsInCM(0)
                        For Each punkt As PointF In Me.m_Points
                            If punkt.Y < punktOben.Y Then
                                punktOben = punkt
                            End If
                        Next

                        gr.DrawImage(Me.m_Bild, rect.X - Me.Left, rect.Y - Me.Top, rect.Width, rect.Height)
                    Else
                        rect = GetRectangle()
                        gr.DrawImage(Me.m_Bild, rect.X - Me.Left, rect.Y - Me.Top, rect.Width, rect.Height)
                    End If

                End If

            Else
                ' Without an image, or with image display off, the whole object region is filled
                ' with brown.
                gr.FillRegion(Brushes.Brown, Me.Region)
            End If

            'Modulrahmen
            If Me.m_Rand_cm > 0 Then
                ' The border band lies between the border-enlarged outline and the object's own
                ' polygon. It is empty when m_Rand_cm is 0.
                gr.FillRegion(Me.parentRoofElemente.parentRoof.getBrushBorder(), Me.m_RandRegion)
            End If

            If Me.m_Rand_cm > 0 Then
                gr.FillRegion(Me.parentRoofElemente.parentRoof.getBrushBorder(), Me.m_RandRegion)
            End If

            If Me.Selected Then
                ' A selected object gets a light-green 2-pixel outline and a red 5×5 marker.
                gr.FillRegion(Brushes.LightGreen, Me.m_RahmenRegion)

                If (Me.parentRoofElemente.parentRoof.Dachart = Galnelio.Typ.Dachart.FLACHDACH OrElse Me.parentRoofElemente.parentRoof.Dachart = Galnelio.Typ.Dachart.FASSADE) AndAlso Me.parentRoofElemente.parentRoof.Ausrichtung_grad <> 180 AndAlso Not Me.parentRoofElemente.parentRoof.Dachparallel Then
                    ' On a rotated, non-parallel flat roof or facade, the marker sits at the
                    ' virtual lower-left point, moved inward by the border width.
                    gr.FillEllipse(Brushes.Red, New Rectangle(New Point(CInt(figureModulrahmen + Me.m_VirtuellPunktLinksUntenRelativPosition_cm.X), CInt(figureModulrahmen + Me.m_VirtuellPunktLinksUntenRelativPosition_cm.Y)), New Size(5, 5)))
                Else
                    ' Otherwise the marker sits at the lower-left corner of the control. It is
                    ' shifted by the border width and by 5 pixels up so that it stays inside the
                    ' bitmap.
                    gr.FillEllipse(Brushes.Red, New Rectangle(New Point(CInt(-1 + figureModulrahmen), CInt(Me.Height - 5 - figureModulrahmen)), New Size(5, 5)))
                End If
            ElseIf Me.m_Bild IsNot Nothing Then
                ' An unselected object that has an image gets a grey outline instead.
                gr.FillRegion(Brushes.Gray, Me.m_RahmenRegion)
            End If

            If img IsNot Nothing Then
                transparentFarbe = Color.FromArgb(75, 75, 75)
                ' Every pixel of exactly ARGB (255, 75, 75, 75) becomes transparent. A fill that
                ' happens to use that colour would vanish.
                img.MakeTransparent(transparentFarbe)
            End If

            ' The Graphics is released before the bitmap is handed over, so all drawing has
            ' finished when setImage receives it.
            gr.Dispose()

            'Bild erzeugen
            Me.setImage(img)
        End Sub

        ''' <summary>
        ''' Returns the bounding box of m_Points. Width is max minus min, so corners spanning x from
        ''' 0 to 10 give a width of 10. With no points the result is an empty rectangle at (0, 0).
        ''' </summary>
        Private Function GetRectangle() As Rectangle
            Dim rect As Rectangle
            Dim minX As Integer
            Dim maxX As Integer
            Dim minY As Integer
            Dim maxY As Integer

            rect = New Rectangle
            If Me.m_Points.Length > 0 Then
                For i As Integer = 0 To Me.m_Points.Length - 1
                    If i = 0 Then
                        minX = Me.m_Points(i).X
                        maxX = Me.m_Points(i).X
                        minY = Me.m_Points(i).Y
                        maxY = Me.m_Points(i).Y
                    Else
                        If maxY < Me.m_Points(i).Y Then
                            maxY = Me.m_Points(i).Y
                        End If
                        If minY > Me.m_Points(i).Y Then
                            minY = Me.m_Points(i).Y
                        End If

                        If minX > Me.m_Points(i).X Then
                            minX = Me.m_Points(i).X
                        End If
                        If maxX < Me.m_Points(i).X Then
                            maxX = Me.m_Points(i).X
                        End If
                    End If
                Next
                rect = New Rectangle(minX, minY, maxX - minX, maxY - minY)
            End If
            Return rect
        End Function
#End Region

#Region "Klassenvariablen"
        ''' <summary>
        ''' The image drawn by updateImage. It is drawn only while m_BildAnzeigen is True.
        ''' </summary>
        Private m_Bild As Image
        Private m_BildAnzeigen As Boolean

        Private m_Typ As enumDisturbObjektType

        'Skaliert
        Private m_StartX_cm As Single
        Private m_StartY_cm As Single
        ''' <summary>
        ''' m_A_cm, m_B_cm and m_C_cm are the object's dimensions in centimetres. updateImage scales
        ''' A and B to the image size, and the triangle offset uses A and C.
        ''' </summary>
        Private m_A_cm As Single
        Private m_B_cm As Single
        Private m_C_cm As Single
        Private m_Z_cm As Single

        ''' <summary>
        ''' Position in pixels of the marker drawn for rotated, non-parallel flat roofs and facades.
        ''' </summary>
        Private m_VirtuellPunktLinksUntenRelativPosition_cm As PointF

        ' Ecken des Dachobjektes 
        Private m_Points() As System.Drawing.Point

        ''' <summary>
        ''' The corners in centimetres, the source for scaleObject, for the metre conversions and
        ''' for the position queries.
        ''' </summary>
        Private m_PointsInCM() As System.Drawing.PointF

        'Rand des Objektes
        Private m_Rand_cm As Int32

        Private m_Region As Region
        Protected m_Data As Galnelio.Dachzeichnung.Data.Dachobjekt

        'Region für Rahmen
        Private m_RahmenRegion As Region
        Private m_RandRegion As Region

        Private m_Penseleted As Pen

        ''' <summary>
        ''' Set by a mouse press outside this code. MouseUp acts only while it is True and then
        ''' clears it.
        ''' </summary>
        Private m_Clicked As Boolean

        Private newLocation As System.Drawing.Point
        Private oldlocation As System.Drawing.PointF
        Private newMouseLocation As System.Drawing.Point
        ''' <summary>
        ''' Mouse position at the start of a drag. Both mouse handlers measure their deltas against
        ''' it.
        ''' </summary>
        Private oldMouselocation As System.Drawing.Point
        ''' <summary>
        ''' The control's rectangle minus its Region. It is rebuilt on every UpdateRegion.
        ''' </summary>
        Private m_OutOfRegion As Region
        ''' <summary>
        ''' Blocks a second shift while SelectedStoerObjektShiftStart is still running.
        ''' </summary>
        Private m_Shiftflag As Boolean

#End Region

#Region "Methoden: Aussen"
        Private Sub contextmenu_popup(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.setContextMenuBySelctionChanged()
        End Sub

        ''' <summary>
        ''' Sets the visibility of items by their Name, so items with other names, such as the
        ''' shared and properties items, are left alone. While the module raster is active, every
        ''' named item is hidden.
        ''' </summary>
        Public Overrides Sub setContextMenuBySelctionChanged()
            If Me.ContextMenu Is Nothing Then
                Exit Sub
            End If
            If Me.parentRoofElemente Is Nothing Then
                Exit Sub
            End If

            If Me.Selected Then
                For Each cMenuItem As MenuItem In Me.ContextMenu.MenuItems
                    If Me.parentRoofElemente.ModulRasterAktiv Then
                        If cMenuItem.Name = "mnuDelete" Then cMenuItem.Visible = False
                        If cMenuItem.Name = "mnuAddBild" Then cMenuItem.Visible = False
                        If cMenuItem.Name = "mnuCopyDachobjektMenuItem" Then cMenuItem.Visible = False
                        If cMenuItem.Name = "mnuBaufladerTrennen" Then cMenuItem.Visible = False
                        If cMenuItem.Name = "mnuBaufladerAnschliessen" Then cMenuItem.Visible = False
                    Else
                        ' Selected without an active raster: delete, image, copy/cut and connect
                        ' are shown, and separate is hidden.
                        If cMenuItem.Name = "mnuDelete" Then cMenuItem.Visible = True
                        If cMenuItem.Name = "mnuAddBild" Then cMenuItem.Visible = True
                        If cMenuItem.Name = "mnuCopyDachobjektMenuItem" Then cMenuItem.Visible = True
                        If cMenuItem.Name = "mnuBaufladerTrennen" Then cMenuItem.Visible = False
                        If cMenuItem.Name = "mnuBaufladerAnschliessen" Then cMenuItem.Visible = True
                    End If
                Next
            Else
                For Each cMenuItem As MenuItem In Me.ContextMenu.MenuItems
                    If Me.parentRoofElemente.ModulRasterAktiv Then
                        If cMenuItem.Name = "mnuBaufladerAnschliessen" Then cMenuItem.Visible = False
                        If cMenuItem.Name = "mnuDelete" Then cMenuItem.Visible = False
                        If cMenuItem.Name = "mnuAddBild" Then cMenuItem.Visible = False
                        If cMenuItem.Name = "mnuCopyDachobjektMenuItem" Then cMenuItem.Visible = False
                        If cMenuItem.Name = "mnuBaufladerTrennen" Then cMenuItem.Visible = False
                    Else
                        ' Unselected without an active raster: only separate and connect are
                        ' shown.
                        If cMenuItem.Name = "mnuDelete" Then cMenuItem.Visible = False
                        If cMenuItem.Name = "mnuAddBild" Then cMenuItem.Visible = False
                        If cMenuItem.Name = "mnuCopyDachobjektMenuItem" Then cMenuItem.Visible = False
                        If cMenuItem.Name = "mnuBaufladerTrennen" Then cMenuItem.Visible = True
                        If cMenuItem.Name = "mnuBaufladerAnschliessen" Then cMenuItem.Visible = True
                    End If
                Next
            End If
        End Sub
#End Region
#Region "Implementierung von Propertys & Methoden"

        Public Property Bild() As System.Drawing.Image
            Get
                Return Me.m_Bild
            End Get
            Set(ByVal Value As System.Drawing.Image)
                ' Setting the image redraws it at once. The dimension setters below do not redraw.
                Me.m_Bild = Value
                Me.updateImage()
            End Set
        End Property
        Public Property BildAnzeigen() As Boolean
            Get
                Return m_BildAnzeigen
            End Get
            Set(ByVal value As Boolean)
                m_BildAnzeigen = value
                Me.updateImage()
            End Set
        End Property
        Public Property Typ() As enumDisturbObjektType
            Get
                Return Me.m_Typ
            End Get
            Set(ByVal Value As enumDisturbObjektType)
                Me.m_Typ = Value
                Me.updateImage()
            End Set
        End Property
        Public Property StartX_cm() As Single
            Get
                Return Me.m_StartX_cm
            End Get
            Set(ByVal Value As Single)
                Me.m_StartX_cm = Value
            End Set
        End Property
        Public Property StartY_cm() As Single
            Get
                Return Me.m_StartY_cm
            End Get
            Set(ByVal Value As Single)
                Me.m_StartY_cm = Value
            End Set
        End Property
        Public Property A_cm() As Single
            Get
                Return Me.m_A_cm
            End Get
            Set(ByVal Value As Single)
                Me.m_A_cm = Value
            End Set
        End Property
        Public Property B_cm() As Single
            Get
                Return Me.m_B_cm
            End Get
            Set(ByVal Value As Single)
                Me.m_B_cm = Value
            End Set
        End Property
        Public Property C_cm() As Single
            Get
                Return Me.m_C_cm
            End Get
            Set(ByVal Value As Single)
                Me.m_C_cm = Value
            End Set
        End Property
        Public Property Z_cm() As Single
            Get
                Return Me.m_Z_cm
            End Get
            Set(ByVal Value As Single)
                Me.m_Z_cm = Value
            End Set
        End Property
        Public Property VirtuellPunktLinksUntenRelativPosition_cm() As PointF
            Get
                Return Me.m_VirtuellPunktLinksUntenRelativPosition_cm
            End Get
            Set(ByVal Value As PointF)
                Me.m_VirtuellPunktLinksUntenRelativPosition_cm = Value
            End Set
        End Property
        Public Property ObjectPoints() As System.Drawing.Point()
            Get
                Return Me.m_Points
            End Get
            Set(ByVal Value As System.Drawing.Point())
                ' The array is cloned, so later changes to the caller's array do not move the
                ' object.
                Me.m_Points = CType(Value.Clone, System.Drawing.Point())
                ' m_Points is already replaced before the region and image are rebuilt. If either
                ' one throws, the new points stay and the old region and image remain.
                Try
                    Me.UpdateRegion()
                    Me.updateImage()
                Catch ex As Exception
                    'Wenn die Punktposition fehlerhaft ist wird eine Exception erzeugt. Diese soll ignoriert werden
                End Try
            End Set
        End Property
        ''' <summary>
        ''' Every point is compared with the best candidate so far, which is updated on each match.
        ''' The result is the last point left of and below all earlier candidates, or point 0
        ''' itself. With no points, the swallowed index error leaves the result at (0, 0).
        ''' </summary>
        Public ReadOnly Property PositionInCM() As System.Drawing.PointF
            Get
                Dim tempPos_cm As PointF
                Dim yPositionMin As Integer
                Dim xPositionMin As Single
                Dim yPositionMax As Single

                For i As Integer = 0 To Me.ObjectPointsInCM.Length - 1
                    If i = 0 Then
                        xPositionMin = Me.ObjectPointsInCM(i).X
                        yPositionMax = Me.ObjectPointsInCM(i).Y
                        yPositionMin = 0
                    ElseIf (Me.ObjectPointsInCM(i).X <= xPositionMin) And (Me.ObjectPointsInCM(i).Y >= yPositionMax) Then
                        yPositionMin = i
                        xPositionMin = Me.ObjectPointsInCM(i).X
                        yPositionMax = Me.ObjectPointsInCM(i).Y
                    End If
                Next

                Try
                    tempPos_cm = Me.ObjectPointsInCM(yPositionMin)
                Catch ex As Exception

                End Try

                Return tempPos_cm
            End Get
        End Property
        Public ReadOnly Property ObjectPointsInCM() As System.Drawing.PointF()
            Get
                Return Me.m_PointsInCM
            End Get
        End Property
        Public ReadOnly Property ObjectRegion() As Region
            Get
                Return Me.m_Region
            End Get
        End Property
        ''' <summary>
        ''' Builds the clickable Region from the polygon given by GetRealPosition, first enlarged by
        ''' the border width if there is a border. It then derives m_OutOfRegion, the border band
        ''' and the outline from that Region.
        ''' </summary>
        Private Sub UpdateRegion()

            Dim gPath As GraphicsPath
            Dim P_Points() As Point
            Dim newRand As Region
            Dim centre As Point

            gPath = New GraphicsPath
            P_Points = Me.GetRealPosition
            gPath.AddPolygon(P_Points)

            'Berücksichtigung des Modulrahmens
            If Me.m_Rand_cm > 0 Then
                centre = Me.GetCentreOfPath(gPath)
                ' Each coordinate moves away from the bounding-box centre by the border width in
                ' pixels, and a coordinate equal to the centre stays put. Example: a box from 0 to
                ' 100, centre 50, border 5 px: (0,0) becomes (-5,-5), (100,100) becomes (105,105)
                ' and (50,0) becomes (50,-5).
                For i As Integer = 0 To P_Points.Length - 1

                    If P_Points(i).X > centre.X Then
                        P_Points(i).X = CInt(P_Points(i).X + Me.m_Rand_cm * Me.parentRoofElemente.GetFactor)
                    ElseIf P_Points(i).X < centre.X Then
                        P_Points(i).X = CInt(P_Points(i).X - Me.m_Rand_cm * Me.parentRoofElemente.GetFactor)
                    End If

                    If P_Points(i).Y > centre.Y Then
                        P_Points(i).Y = CInt(P_Points(i).Y + Me.m_Rand_cm * Me.parentRoofElemente.GetFactor)
                    ElseIf P_Points(i).Y < centre.Y Then
                        If P_Points(i).X <> centre.X Then
                            P_Points(i).Y = CInt(P_Points(i).Y - Me.m_Rand_cm * Me.parentRoofElemente.GetFactor)
                        Else
                            P_Points(i).Y = CInt(P_Points(i).Y - Me.m_Rand_cm * Me.parentRoofElemente.GetFactor)
                        End If
                    End If
                Next

                ' The path has to be rebuilt, because moving P_Points does not change a polygon
                ' already added to it.
                gPath.Dispose()
                gPath = New GraphicsPath
                gPath.AddPolygon(P_Points)
            End If

            newRand = New Region(gPath)
            gPath.Dispose()
            ' The control keeps this exact Region object, so it must not be disposed while it is
            ' the control's Region.
            Me.Region = newRand

            If Me.m_OutOfRegion IsNot Nothing Then Me.m_OutOfRegion.Dispose()
            Me.m_OutOfRegion = New Region(New RectangleF(New Point(0, 0), Me.Size_cm))
            Me.m_OutOfRegion.Exclude(Me.Region)

            ' SetRandRegion takes newRand ByRef. With a border it replaces the local variable with
            ' a copy of the inner polygon, so the outline is built around the unenlarged shape.
            Me.SetRandRegion(newRand)
            Me.UpdateRahmenRegion(newRand)
            ' With a border, newRand now refers to that inner copy rather than to Me.Region, so
            ' disposing it is allowed. Without a border, it is still Me.Region and is kept.
            If Me.m_Rand_cm > 0 Then newRand.Dispose()
        End Sub

        ''' <summary>
        ''' Shifts four copies of the region by 2 pixels right, left, down and up, and intersects
        ''' them. This leaves the points whose neighbours 2 pixels away on both axes are all inside.
        ''' XOR with the original then leaves a band about 2 pixels wide along the edge.
        ''' </summary>
        Private Sub UpdateRahmenRegion(ByVal p_Region As Region)

            Dim tregion As Region
            Dim regionRechts As Region
            Dim regionLinks As Region
            Dim regionUnten As Region
            Dim regionOben As Region
            Dim schnittHorizontal As Region
            Dim schnittVertikal As Region
            Dim schnitt As Region
            Dim rahmen As Region
            Dim rotation As Single

            tregion = New Region(p_Region.GetRegionData)
            regionRechts = New Region(tregion.GetRegionData)
            regionLinks = New Region(tregion.GetRegionData)
            regionUnten = New Region(tregion.GetRegionData)
            regionOben = New Region(tregion.GetRegionData)

            rotation = 0

            ' rotation is 0 here, so each copy moves along one axis only. Ceiling and Floor of 2
            ' are both 2, so all four shifts are 2 pixels.
            regionRechts.Translate(CSng(Math.Ceiling(2D)), rotation)
            regionLinks.Translate(-CSng(Math.Floor(2D)), rotation)
            regionUnten.Translate(rotation, CSng(Math.Floor(2D)))
            regionOben.Translate(rotation, -CSng(Math.Ceiling(2D)))

            schnittHorizontal = regionRechts
            schnittHorizontal.Intersect(regionLinks)
            schnittVertikal = regionUnten
            schnittVertikal.Intersect(regionOben)
            schnitt = schnittHorizontal
            schnitt.Intersect(schnittVertikal)

            rahmen = New Region(tregion.GetRegionData)
            rahmen.Xor(schnitt)

            regionRechts.Dispose()
            regionLinks.Dispose()
            regionUnten.Dispose()
            regionOben.Dispose()
            schnittHorizontal.Dispose()
            schnittVertikal.Dispose()
            tregion.Dispose()

            If Me.m_RahmenRegion IsNot Nothing Then Me.m_RahmenRegion.Dispose()
            ' The previous outline is disposed before it is replaced, so each rebuild holds only
            ' one.
            Me.m_RahmenRegion = rahmen
        End Sub

        ''' <summary>
        ''' With a border, the band is the enlarged region minus the polygon from GetRealPosition,
        ''' and the caller's region is replaced by a copy of that polygon. Without a border, the
        ''' band is an empty region and the caller's region is left as it is.
        ''' </summary>
        Private Sub SetRandRegion(ByRef p_Region As Region)

            Dim gPath As GraphicsPath
            Dim P_Points() As Point
            Dim newRegion As Region

            If Me.m_Rand_cm > 0 Then
                gPath = New GraphicsPath
                P_Points = Me.GetRealPosition
                gPath.AddPolygon(P_Points)
                newRegion = New Region(gPath)
                gPath.Dispose()
                If Me.m_RandRegion IsNot Nothing Then Me.m_RandRegion.Dispose()
                Me.m_RandRegion = New Region(p_Region.GetRegionData)
                Me.m_RandRegion.Exclude(newRegion)
                p_Region = New Region(newRegion.GetRegionData)
                newRegion.Dispose()
                newRegion = Nothing
            Else
                If Me.m_RandRegion IsNot Nothing Then Me.m_RandRegion.Dispose()
                Me.m_RandRegion = New Region()
                Me.m_RandRegion.MakeEmpty()
            End If
        End Sub

        ''' <summary>Berechnung des Mittelpunkts des Pfades</summary>
        Private Function GetCentreOfPath(ByVal p As GraphicsPath) As Point

            Dim i As Integer

            Dim maxX As Single
            Dim minX As Single
            Dim maxY As Single
            Dim minY As Single
            Dim centre As Point

            minX = 0
            minY = 0
            maxX = 0
            maxY = 0
            i = 0

            For Each punkt As PointF In p.PathPoints

                If i = 0 Then
                    minX = punkt.X
                    minY = punkt.Y
                    maxX = punkt.X
                    maxY = punkt.Y
                Else
                    If minX > punkt.X Then
                        minX = punkt.X
                    End If

                    If maxX < punkt.X Then
                        maxX = punkt.X
                    End If

                    If minY > punkt.Y Then
                        minY = punkt.Y
                    End If

                    If maxY < punkt.Y Then
                        maxY = punkt.Y
                    End If
                End If

                i += 1
            Next

            centre = New Point(CInt((minX + maxX) / 2), CInt((minY + maxY) / 2))

            Return centre
        End Function
#Region "Menupunkte"
        Private Sub DeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

            ' Passes nothing about this object, so the parent decides from its own state what gets
            ' deleted.
            Me.parentRoofElemente.DeleteAllSelectedStoerObjekte()

        End Sub

        Private Sub CopyItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

            Try
                ' A failed copy is ignored silently, while cut and move below report their errors
                ' in a message box.
                Me.parentRoofElemente.CopyDachobjekt(Me)
            Catch ex As Exception

            End Try

        End Sub

        Private Sub CutItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

            Try
                Me.parentRoofElemente.cutSelection()
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message)
            End Try

        End Sub

        Private Sub EigenschaftItem_Click(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

            ' Selects only this object and refreshes before opening the editor, so the editor
            ' starts with this object as the sole selection.
            Me.parentRoofElemente.DeselectAllPVDisturbobjects()
            Me.Selected = True
            Me.parentRoofElemente.UpdateSelectedDachobjektChanged(Me)
            Me.parentRoofElemente.UpdateRoofElemente()
            Me.parentRoofElemente.parentRoof.EditStoereobjekt(Me)
        End Sub

#End Region

        Private Sub pictureBox_DoubleClick(ByVal p_sender As Object, ByVal p_e As System.EventArgs)

            ' Toggles the selection, then informs the parent and has it refresh the roof elements.
            Me.Selected = Not Me.Selected

            Me.parentRoofElemente.UpdateSelectedDachobjektChanged(Me)

            Me.parentRoofElemente.UpdateRoofElemente()

        End Sub

        Private Sub pictureBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.showMesswert()
        End Sub

        ''' <summary>
        ''' -1 means no position was given. If either argument differs from -1, both are shown as
        ''' given. Otherwise the position comes from getPosition_cm, rounded.
        ''' </summary>
        Private Sub showMesswert(Optional ByVal p_pos_X_cm As Decimal = -1, Optional ByVal p_pos_Y_cm As Decimal = -1)
            Dim strMW As String
            Dim strLage As String

            strLage = String.Empty
            strMW = String.Empty

            If p_pos_X_cm <> -1 OrElse p_pos_Y_cm <> -1 Then
                strLage = "[" & p_pos_X_cm & "/" & p_pos_Y_cm & "]"
            Else
                strLage = "[" & CInt(Me.getPosition_cm.X).ToString & "/" & CInt(Me.getPosition_cm.Y).ToString & "]"
            End If

            'Typ: Breite x Länge x Höhe
            strMW = "tooltip"
            ' The text is joined from keys and values. Example: A = 100, B = 0, C = 0, Z = 50
            ' gives "tooltip100btnTextAbtnTextB50btnTextAtooltipLage".
            If Me.A_cm > 0 Then
                strMW = strMW & Me.A_cm & "btnTextA"
            End If
            If Me.B_cm > 0 Then
                strMW = strMW & "btnTextB" & Me.B_cm & "btnTextA"
            End If
            If Me.C_cm > 0 Then
                strMW = strMW & "btnTextB" & Me.C_cm & "btnTextDIAMETER"
            End If
            If Me.Z_cm > 0 Then
                strMW = strMW & "btnTextB" & Me.Z_cm & "btnTextA"
            End If
            strMW = strMW & "tooltipLage"

            'Kamin rund: Breite Ø x Höhe
            If Me.m_Typ = enumDisturbObjektType.KaminRund Then
                strMW = "tooltip"
                If Me.A_cm > 0 Then
                    strMW = strMW & Me.A_cm & "btnTextA"
                End If
                If Me.C_cm > 0 Then
                    strMW = strMW & "btnTextB" & Me.C_cm & "btnTextDIAMETER"
                End If
                If Me.Z_cm > 0 Then
                    strMW = strMW & "btnTextB" & Me.Z_cm & "btnTextA"
                End If
                strMW = strMW & "tooltipLage"
            End If

            ' The measurements and the position are separated by "|".
            Me.setToolTipText(Me.Name & "tooltipHeader" & strMW & "|" & strLage)

        End Sub

        Private Sub pictureBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
            Me.setToolTipText("")
        End Sub

        Private Sub pictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            Dim deltaX As Single
            Dim deltaY As Single
            Dim tempLocation As Point

            If m_Clicked Then
                Try
                    tempLocation = Me.Location
                    ' The delta is the control position plus the mouse position within the
                    ' control, minus the press position. Example: Location (100,50), e (30,20),
                    ' press (125,60) gives a delta of (5, 10).
                    deltaX = tempLocation.X + e.X - oldMouselocation.X

                    tempLocation = Me.Location
                    deltaY = tempLocation.Y + e.Y - oldMouselocation.Y

                    'Verschieben nur auslösen, wenn nicht bereits verschoben wird
                    If Not m_Shiftflag AndAlso (deltaX <> 0 Or deltaY <> 0) Then
                        m_Shiftflag = True
                        Try
                            Me.parentRoofElemente.SelectedStoerObjektShiftStart(deltaX, deltaY)
                            Me.setToolTipText("")
                        Finally
                            ' The flag is cleared in Finally, so a failed shift does not block
                            ' later shifts.
                            m_Shiftflag = False
                        End Try
                    End If

                Catch ex As Exception

                End Try

                ' The click state and the cursor are reset even if the shift threw, since that
                ' exception is swallowed above.
                m_Clicked = False

                Me.parentRoofElemente.Cursor = Cursors.Default
            End If

        End Sub
        ''' <summary>
        ''' Wird vom Rechtsklick Menu-Element aufgerufen.
        ''' </summary>
        Public Overrides Sub MoveCoordinateItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)

            Try
                ' The target passed on is PositionInCM, the lower-left candidate corner in
                ' centimetres.
                Me.parentRoofElemente.MoveCoordinateToRealPosition(Me.PositionInCM)
            Catch ex As Exception
                System.Windows.Forms.MessageBox.Show(ex.Message)
            End Try

        End Sub

        ''' <summary>
        ''' For an orientation of 180, a stand mounting or a parallel roof, the position is taken
        ''' from the corners. The minimum x minus Origin_cm.X gives x. The largest depth Origin_cm.Y
        ''' - y is subtracted from Origin_cm.Y, which gives the smallest y. Example: Origin (20,
        ''' 500) and corners at (30,100) and (60,150) give (10, 100). Otherwise StartX_cm and
        ''' StartY_cm are used.
        ''' </summary>
        Public Function getPosition_cm() As PointF
            Dim tempPos As PointF
            Dim tempPosHoehe As Single
            Dim xPositionMin As Single

            tempPos = New PointF

            If Me.parentRoofElemente.parentRoof.Ausrichtung_grad = 180 OrElse Me.parentRoofElemente.parentRoof.GeneratorMontage = Galnelio.Dachzeichnung.Typ.GeneratorMontage.AUFSTAENDERUNG OrElse Me.parentRoofElemente.parentRoof.Dachparallel Then

                xPositionMin = Single.MaxValue
                tempPosHoehe = Single.MinValue

                For Each tempPosPointXkoordinate As PointF In Me.ObjectPointsInCM
                    If xPositionMin > tempPosPointXkoordinate.X Then
                        xPositionMin = tempPosPointXkoordinate.X
                    End If
                    ' The corners count upwards from the roof's lower left (scaleObject): the depth
                    ' from the roof's top, which Origin_cm holds, is Origin_cm.Y less y.
                    If tempPosHoehe < Me.parentRoofElemente.Origin_cm.Y - tempPosPointXkoordinate.Y Then
                        tempPosHoehe = Me.parentRoofElemente.Origin_cm.Y - tempPosPointXkoordinate.Y
                    End If
                Next

                tempPos.X = -Me.parentRoofElemente.Origin_cm.X + xPositionMin
                tempPos.Y = Me.parentRoofElemente.Origin_cm.Y - tempPosHoehe
            Else
                tempPos.X = Me.StartX_cm
                tempPos.Y = Me.StartY_cm
            End If

            Return tempPos
        End Function

        ''' <summary>
        ''' A selected object shows a drag track and a live position. An unselected one reports the
        ''' mouse position to the parent and, with the left button held, draws a selection window.
        ''' </summary>
        Public Sub PVDachobjekt_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            Dim punktPosition As Point
            Dim deltaX, deltaY As Single
            Dim hoehe, breite As Integer

            If Me.parentRoofElemente Is Nothing Then
                Exit Sub
            End If

            If Me.Selected Then

                Me.parentRoofElemente.Cursor = Cursors.NoMove2D

                punktPosition = Me.Location
                ' The delta is computed as in pictureBox_MouseUp, relative to the press position.
                deltaX = punktPosition.X + e.X - oldMouselocation.X

                punktPosition = Me.Location
                deltaY = punktPosition.Y + e.Y - oldMouselocation.Y

                ' The track is drawn in every case except a stand mounting on a non-parallel roof
                ' whose orientation differs from 180.
                If Me.parentRoofElemente.parentRoof.GeneratorMontage <> Galnelio.Dachzeichnung.Typ.GeneratorMontage.AUFSTAENDERUNG OrElse Me.parentRoofElemente.parentRoof.Ausrichtung_grad = 180 OrElse Me.parentRoofElemente.parentRoof.Dachparallel Then
                    Me.parentRoofElemente.DrawDachobjektSpur(Me, deltaX, deltaY)
                End If

                ' Pixels become centimetres by dividing by GetFactor. y is subtracted because
                ' screen y grows downward. Example: a delta of (20, -10) px at a factor of 2 adds
                ' 10 cm to x and 5 cm to y.
                Me.showMesswert(CInt(Me.getPosition_cm.X + deltaX / Me.parentRoofElemente.GetFactor), CInt(Me.getPosition_cm.Y - deltaY / Me.parentRoofElemente.GetFactor))

            Else

                ' The mouse position is converted from control coordinates to the parent's
                ' coordinates by adding Left and Top.
                Me.parentRoofElemente.MousePositionOnRoof = New Point(e.Location.X + Me.Left, e.Location.Y + Me.Top)

                If Me.parentRoofElemente.DachModus <> enumDachModus.GestellsystemEbene Then
                    If e.Button = System.Windows.Forms.MouseButtons.Left Then
                        ' The height comes from y and the width from x, and they are passed in
                        ' that order to DrawMarkWindow.
                        hoehe = e.Y - Me.parentRoofElemente.MarkStartpoint.Y
                        breite = e.X - Me.parentRoofElemente.MarkStartpoint.X
                        Me.parentRoofElemente.DrawMarkWindow(hoehe, breite)
                    End If
                End If

            End If

        End Sub

        ''' <summary>Gibt alle Eckpunkte des Dachobjekts in Metern zurück, um es zeichnen zu können</summary>
        ''' <returns>Liste von Eckpunkten in Meter</returns>
        Public Function getEckpunkte_m() As List(Of PointF)
            ' A parent is required because the lower-left corner of the roof comes from it.
            If Me.parentRoofElemente Is Nothing Then
                Throw New InvalidOperationException
            End If
            Dim listePunkteObj_m As New List(Of PointF)
            'Objektposition
            Dim EckpunktObjektUntenLinks As PointF = Me.parentRoofElemente.getPunktDesDachesUntenLinks_m()
            'alle Objektkoordinaten in Meter
            For Each punktCm As PointF In ObjectPointsInCM
                ' Same conversion as getTempListePunkte3DOhneZ_m, as 2D Single points without z.
                listePunkteObj_m.Add(New PointF(CSng(punktCm.X / 100 - EckpunktObjektUntenLinks.X), CSng(EckpunktObjektUntenLinks.Y - punktCm.Y / 100)))
            Next
            Return listePunkteObj_m
        End Function

        ''' <summary>Holt die Daten des Dachobjekts.</summary>
        <Obsolete("Bitte Funktion 'getData(ByVal p_SelectionUebernehmen As Boolean)' benutzen. Sie Beschreibung Funktion")>
        Public Function getData() As Galnelio.Dachzeichnung.Data.Dachobjekt
            ' Equivalent to getData(False), so it always clears the data object's Selected flag.
            Return Me.getData(False)
        End Function

        ''' <summary>Holt die Daten des Dachobjekts.</summary>
        ''' <param name="p_SelectionUebernehmen">Übernimmt den Selection-Wert des Dachobjekts oder setzt ihn zurück.</param>
        Public Function getData(ByVal p_SelectionUebernehmen As Boolean) As Galnelio.Dachzeichnung.Data.Dachobjekt
            ' Both branches change the stored data object's Selected flag before returning it, so
            ' merely reading the data changes that flag.
            If p_SelectionUebernehmen Then
                m_Data.Selected = Me.Selected
            Else
                m_Data.Selected = False
            End If
            Return Me.m_Data
        End Function
#End Region
    End Class
End Namespace
