' Draws a rafter as a bar in the roof drawing and manages its visibility, selection and context
' menu. scaleObject places and sizes it from centimetre values, updateImage decides whether it is
' shown, and RafterSize_cm feeds the width. buildContextMenu creates named menu items, and
' setContextMenuBySelctionChanged later finds them by those names to show or hide them according
' to Selected. Menu handlers pass deleting, updating and selection back to parentRoofElemente.
' While the mouse is held, mouse moves ask the parent to draw a drag trace.
Imports System.Drawing
Imports System.Windows.Forms
Imports Galnelio.Typ
Imports Galnelio.Zeichnung.Controls
Imports Galnelio.Sprache

Namespace Controls


Public Class Rafter
    Inherits Item

   Private m_idOben As Integer
   Private m_idUnten As Integer
   ''' <summary>
   ''' Read by Rafter_MouseMove; the drag trace is drawn only while this is True.
   ''' </summary>
   Private m_Clicked As Boolean

   Private newLocation As Point
   Private oldlocation As PointF
   Private newMouseLocation As Point
   ''' <summary>
   ''' Reference mouse position that Rafter_MouseMove subtracts to get the drag offset.
   ''' </summary>
   Private oldMouselocation As Point
   Private menuitemMouselocation As Point

   ''' <summary>
   ''' Backing value of RafterSize_cm, in centimetres before scaling.
   ''' </summary>
   Private m_Size As Single
   ''' <summary>
   ''' Left edge in centimetres, used by scaleObject for placement and by the tooltip distance.
   ''' </summary>
   Public leftInCM As Single

   Private m_Shiftflag As Boolean


   ''' <summary>
   ''' X is leftInCM * factorX + offsetx and Y is always 0, so the rafter spans from the top. For
   ''' example, leftInCM 120, factorX 0.5 and offsetx 10 give X = 70. Width is RafterSize_cm *
   ''' factorX and height is kept.
   ''' </summary>
   Public Overrides Sub scaleObject(ByVal factorX As Single, ByVal factorY As Single, ByVal offsetx As Single, ByVal offsetY As Single)
      Me.Location = New Point(CInt(Me.leftInCM * factorX + offsetx), 0)
      Me.Size_cm = New Size(CInt(Me.RafterSize_cm * factorX), CInt(Me.Size_cm.Height))
   End Sub


   ''' <summary>
   ''' Item names are the keys that setContextMenuBySelctionChanged searches for, so they must match
   ''' exactly. The starting visibility fits an unselected rafter: delete and properties are hidden,
   ''' and select is shown. Properties and select both run Rafter_DoubleClick, which toggles
   ''' selection. Common items are appended after these.
   ''' </summary>
   Public Overrides Sub buildContextMenu()
      Dim MenueItem1 As Zeichnung.Controls.Menue.MenuItem
      Dim MenueItem2 As Zeichnung.Controls.Menue.MenuItem
      Dim MenueItem4 As Zeichnung.Controls.Menue.MenuItem
      Dim MenueItem5 As Zeichnung.Controls.Menue.MenuItem
      Dim menu2Copy As ContextMenu

      menu2Copy = New ContextMenu

      'Gestell anbinden
      MenueItem2 = New Zeichnung.Controls.Menue.MenuItem
      MenueItem2.Name = "Connect_Rail"
      MenueItem2.TextKey = lng_AnbindenRail
      menu2Copy.MenuItems.Add(MenueItem2)
      MenueItem2.Visible = True
      AddHandler MenueItem2.Click, AddressOf Me.ConnectRailsItem_Click

      'löschen
      MenueItem1 = New Zeichnung.Controls.Menue.MenuItem
      MenueItem1.Name = "Delete_Rail"
      MenueItem1.TextKey = lng_loeschen
      menu2Copy.MenuItems.Add(MenueItem1)
      MenueItem1.Visible = False
      AddHandler MenueItem1.Click, AddressOf Me.DeleteItem_Click

      MenueItem4 = New Zeichnung.Controls.Menue.MenuItem
      MenueItem4.Name = "Properties_Rail"
      MenueItem4.TextKey = lng_RailMenuEigenschaften
      menu2Copy.MenuItems.Add(MenueItem4)
      MenueItem4.Visible = False
      AddHandler MenueItem4.Click, AddressOf Me.Rafter_DoubleClick

      MenueItem5 = New Zeichnung.Controls.Menue.MenuItem
      MenueItem5.Name = "Select_Rail"
      MenueItem5.TextKey = Sprache.lng_Rail
      menu2Copy.MenuItems.Add(MenueItem5)
      MenueItem5.Visible = True
      AddHandler MenueItem5.Click, AddressOf Me.Rafter_DoubleClick

      Me.ContextMenu = menu2Copy
      Me.addCommonContextMenuItems(Me.ContextMenu)
   End Sub

   ''' <summary>
   ''' Selected shows delete and properties and hides select; unselected does the reverse.
   ''' Connect_Rail and the common items are left as they are. The method does nothing before
   ''' buildContextMenu has set a menu.
   ''' </summary>
   Public Overrides Sub setContextMenuBySelctionChanged()

      If Me.ContextMenu Is Nothing Then
         Exit Sub
      End If

      If Me.Selected Then
         For Each item As MenuItem In Me.ContextMenu.MenuItems
            If item.Name = "Delete_Rail" Then
               item.Visible = True
            End If
            If item.Name = "Properties_Rail" Then
               item.Visible = True
            End If
            If item.Name = "Select_Rail" Then
               item.Visible = False
            End If
         Next
      Else
         For Each item As MenuItem In Me.ContextMenu.MenuItems
            If item.Name = "Delete_Rail" Then
               item.Visible = False
            End If
            If item.Name = "Properties_Rail" Then
               item.Visible = False
            End If
            If item.Name = "Select_Rail" Then
               item.Visible = True
            End If
         Next
      End If

   End Sub

   Protected Overloads Sub InitializeComponent()
   End Sub

   ''' <summary>
   ''' The setter also sets the Size_cm width to CInt(value), which rounds half to even, and keeps
   ''' the height.
   ''' </summary>
   Public Property RafterSize_cm() As Single
      Get
         Return Me.m_Size
      End Get
      Set(ByVal value As Single)
         Me.m_Size = value
         Me.Size_cm = New Size(CInt(value), CInt(Me.Size_cm.Height))
      End Set
   End Property

   Public Overrides Sub updateImage()
      Try
         ' In the Strangverschaltung drawing the image is redrawn but Visible is left unchanged.
         If parentRoofElemente IsNot Nothing AndAlso parentRoofElemente.istDachzeichnungStrangverschaltung Then
            Me.RedrawImage()
            Exit Sub
         End If

         ' Each failed check jumps to notvisible. The rafter shows only with a parent roof that
         ' allows manual editing, when it lies in the scrolled view, when the mode is
         ' GestellsystemEbene, and when the roof is neither a flat roof nor a facade.
         If parentRoofElemente Is Nothing Then
            GoTo notvisible
         End If
         If Me.parentRoofElemente.parentRoof Is Nothing Then
            GoTo notvisible
         End If
         If parentRoofElemente.parentRoof.AllowDachManuellVerarbeiten = False Then
            GoTo notvisible
         End If
         If Not Me.IsRafterVisible() Then
            GoTo notvisible
         End If
         If parentRoofElemente.DachModus <> enumDachModus.GestellsystemEbene Then
            GoTo notvisible
         End If
         If Galnelio.Typ.Dachart.Equals(Me.parentRoofElemente.parentRoof.Dachart, Galnelio.Typ.Dachart.FLACHDACH) Then
            GoTo notvisible
         End If
         If Galnelio.Typ.Dachart.Equals(parentRoofElemente.parentRoof.Dachart, Galnelio.Typ.Dachart.FASSADE) Then
            GoTo notvisible
         End If

         Me.Visible = True
         Me.RedrawImage()

         Exit Sub
notvisible:
         Me.Visible = False
      Catch ex As Exception
      End Try
   End Sub

   ''' <summary>
   ''' Paints a bitmap the size of the control with the roof's rafter brush, which is chosen by
   ''' Selected. A selected rafter also gets a one-pixel border region from GetRandRegion filled
   ''' light green. On any exception the previous image stays.
   ''' </summary>
   Private Sub RedrawImage()
      Dim grafik As Graphics
      Dim myImage As Bitmap
      Dim Region As Region
      Dim randRegion As Region
      Dim Rectangle As RectangleF
      Try
         myImage = New Bitmap(Width, Height)

         grafik = Graphics.FromImage(myImage)
         ' The fill rectangle uses Size_cm, while the bitmap uses Width and Height.
         grafik.FillRectangle(Me.parentRoofElemente.parentRoof.getBrushRafter(Me.Selected), New RectangleF(New Point(0, 0), Me.Size_cm))

         If Me.Selected Then
            Rectangle = New RectangleF(New Point(0, 0), Me.Size_cm)
            Region = New Region(Rectangle)
            randRegion = parentRoofElemente.GetRandRegion(Region, 1, 1, 1, 1)
            grafik.FillRegion(Brushes.LightGreen, randRegion)
            randRegion.Dispose()
            Region.Dispose()
         End If

         Me.setImage(myImage)
         myImage = Nothing
         ' Only the Graphics is disposed here; the bitmap is handed to setImage.
         grafik.Dispose()
         grafik = Nothing
      Catch ex As Exception
      End Try
   End Sub

   Private Function IsRafterVisible() As Boolean
      If parentRoofElemente Is Nothing Then
         Return False
      End If

      If parentRoofElemente.istDachzeichnungStrangverschaltung Then
         Return False
      End If

      ' AutoScrollPosition.X is zero or negative when scrolled, so subtracting it moves the right
      ' limit by the scroll offset. For example, a client width of 800 scrolled by -200 gives a
      ' limit of 1000. Only the horizontal extent is checked.
      If Me.Right <= 0 OrElse Me.Left >= (Me.parentRoofElemente.parentRoof.RoofFrame.ClientRectangle.Width - Me.parentRoofElemente.parentRoof.RoofFrame.AutoScrollPosition.X) Then
         Return False
      End If
      Return True
   End Function

   ''' <summary>
   ''' add doupleclick event for moduleFields. 
   ''' </summary>
   Private Sub Rafter_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim moduleField As ModulField
      Dim moduleFieldID As Integer

      If parentRoofElemente IsNot Nothing Then
         moduleFieldID = -1
         moduleField = parentRoofElemente.getModulfeldUnterMausPosition(parentRoofElemente.pictureBoxRoof.PointToClient(Control.MousePosition))
         If moduleField IsNot Nothing Then
            moduleFieldID = moduleField.ID
         Else
            moduleFieldID = -1
         End If

         ' Selecting first deselects all other construction items, so at most one is selected
         ' through this path. A second call deselects. UpdateRoofElemente then refreshes the
         ' drawing.
         If Not Me.Selected Then
            parentRoofElemente.DeselectAlleDachkonstruktion()
            Me.Selected = True
         Else
            Me.Selected = False
         End If

         parentRoofElemente.UpdateRoofElemente()
      End If

   End Sub

   ''' <summary>
   ''' add conectRaailsItem event. 
   ''' </summary>
   Private Sub ConnectRailsItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
      Try
         ' Connecting only triggers a roof update; its failures are swallowed.
         parentRoofElemente.UpdateRoof()

      Catch ex As Exception
      End Try
   End Sub

   ''' <summary>
   ''' add deleteItem Click. 
   ''' </summary>
   Private Sub DeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
      ' The delete is outside the Try, so its exceptions propagate; only the following roof update
      ' is guarded.
      parentRoofElemente.DeleteDachkonstruktion(Me.ID)
      Try
         parentRoofElemente.UpdateRoof()
      Catch ex As Exception
      End Try
   End Sub

   ''' <summary>
   ''' update if Rafter is changed in size. 
   ''' </summary>
   Private Sub Rafter_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs)
      Try
         ' A size change re-evaluates visibility and redraws.
         Me.updateImage()
      Catch ex As Exception
      End Try
   End Sub

   Private Sub SetContextMenuRail()
   End Sub

   Private Sub pictureBox_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
      Dim tempname As String

      ' Measures the rafter's centre from the origin. For example, leftInCM 150, Origin_cm.X 30
      ' and size 8 give 150 - 30 + 4 = 124 cm.
      tempname = Sprache.lng_Verschattung_Abstand & CInt(Me.leftInCM - parentRoofElemente.Origin_cm.X + RafterSize_cm / 2).ToString & " cm"
      Me.setToolTipText(Me.Name & ": " & tempname)

   End Sub

   Private Sub pictureBox_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
      Me.setToolTipText("")
   End Sub

   Private Sub pictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

   End Sub

   ''' <summary>
   ''' The local newLocation hides the field of the same name. The rafter itself is not moved here;
   ''' only the parent draws a trace.
   ''' </summary>
   Public Sub Rafter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
      Dim newPicturePointX As Single
      Dim newPicturePointY As Single
      Dim newLocation As Point

      If m_Clicked = True Then
         Me.parentRoofElemente.Cursor = Cursors.NoMove2D

         newLocation = Me.Location
         ' Adds the mouse offset since oldMouselocation to the current location. For example,
         ' Location.X 100, e.X 15 and oldMouselocation.X 5 give 110.
         newPicturePointX = newLocation.X + e.X - oldMouselocation.X
         newLocation = Me.Location
         newPicturePointY = newLocation.Y + e.Y - oldMouselocation.Y

         Me.parentRoofElemente.DrawSelectedDachkonstruktionSpur(newPicturePointX, newPicturePointY)
      End If

   End Sub

End Class

End Namespace
