' PVObject is an abstract control that hosts a PictureBox and keeps that box's size, region,
' context menu and tooltip matched to its own, so the box acts as the visible surface. User
' actions from the Delete key and the coordinate menu items are passed on to the owning
' RoofElemente in parentRoofElemente. The pictureBox and ToolTipDachzeichnung fields are used
' without null checks, so they must be assigned before the ContextMenu setter, the tooltip or
' image methods, or the resize and region handlers run. Both are disposed along with the control.
Imports System.Runtime.InteropServices
Namespace Galnelio.Dachzeichnung
Public MustInherit Class PVObject
    Inherits Control

    <DllImport("user32.dll", CharSet:=CharSet.Auto, ExactSpelling:=False, _
        SetLastError:=True)> _
    Public Shared Function GetAsyncKeyState(ByVal nVirtKey As System.Windows.Forms.Keys) As Boolean
    End Function

    ''' <summary>
    ''' An offset from the control's top-left corner. MoveCoordinateItem_Click adds it to Location
    ''' to get a point in the parent's coordinates.
    ''' </summary>
    Private m_MousePosition As Point
    ''' <summary>
    ''' Receives every coordinate and hotkey action. The menu handlers catch any exception,
    ''' including a null parent, and only write it to the console.
    ''' </summary>
    Friend parentRoofElemente As RoofElemente

    Friend WithEvents ToolTipDachzeichnung As ToolTip
    Private WithEvents pictureBox As PictureBox

    Private m_ID As Integer
    Private m_Selected As Boolean

    Public Property ID As Integer
        Get
            Return m_ID
        End Get
        Set(value As Integer)
            m_ID = value
        End Set
    End Property

    Public Property Selected As Boolean
        Get
            Return m_Selected
        End Get
        Set(value As Boolean)
            m_Selected = value
        End Set
    End Property

    Public Overrides Property ContextMenu As System.Windows.Forms.ContextMenu
        Get
            Return MyBase.ContextMenu
        End Get
        Set(value As System.Windows.Forms.ContextMenu)
            MyBase.ContextMenu = value
            ' The picture box is kept the same size as the control, so the menu is copied to it
            ' too; otherwise right-clicks on the image would not open it.
            pictureBox.ContextMenu = MyBase.ContextMenu
        End Set
    End Property

    Private Sub ShowCoordinateItem_Click(sender As Object, e As System.EventArgs)
        Try
            parentRoofElemente.StartMessen(Nothing, Nothing)
        Catch ex As Exception
            Console.WriteLine(("PVObject.ShowCoordinate_Click: " + ex.StackTrace) & " ### " & ex.Message)
        End Try
    End Sub

    Private Sub HideCoordinateItem_Click(sender As Object, e As System.EventArgs)
        Try
            parentRoofElemente.StopMessen(Nothing, Nothing)
        Catch ex As Exception
            Console.WriteLine(("PVObject.ShowCoordinate_Click: " + ex.StackTrace) & " ### " & ex.Message)
        End Try
    End Sub

    Public Overridable Sub MoveCoordinateItem_Click(sender As Object, e As System.EventArgs)
        Try
            ' X is shifted 50 to the left while Y is not. For example, Location (200,100) and
            ' mouse offset (30,40) give the point (180,140).
            parentRoofElemente.MoveCoordinateTo(New Point(Me.Location.X + m_MousePosition.X - 50, Me.Location.Y + m_MousePosition.Y))
        Catch ex As Exception
            Console.WriteLine(("PVObject.ShowCoordinate_Click: " + ex.StackTrace) & " ### " & ex.Message)
        End Try
    End Sub

    Private Sub pictureBox_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles pictureBox.KeyDown
        ' Only Delete is forwarded, as the string "Delete", and other keys are ignored. Unlike the
        ' menu handlers, this call has no Try, so its exceptions propagate.
        If e.KeyCode = Keys.Delete Then
            parentRoofElemente.HotKeyHandlung("Delete")
        End If
    End Sub


    ''' <summary>
    ''' Adds a submenu named "End" with show, hide and move items, whose captions are looked up
    ''' through TextKey. A Nothing menu is ignored. Each call creates new items and handlers, so
    ''' calling it twice on one menu adds a second submenu.
    ''' </summary>
    Public Sub addCommonContextMenuItems(ByVal p_ContextMenu As System.Windows.Forms.ContextMenu)
        If (p_ContextMenu IsNot Nothing) Then
            Dim tMenuPunkt As Galnelio.Controls.Menue.MenuItem
            Dim tMenuPunktShowNormale As Galnelio.Controls.Menue.MenuItem
            Dim tMenuPunktMoveCoordinate As Galnelio.Controls.Menue.MenuItem
            Dim tMenuPunktHideCoordinate As Galnelio.Controls.Menue.MenuItem

            tMenuPunkt = New Galnelio.Controls.Menue.MenuItem()
            tMenuPunkt.Name = "End"
            tMenuPunkt.TextKey = "ContextMenuItem_Coordinate"
            '
            tMenuPunktShowNormale = New Galnelio.Controls.Menue.MenuItem()
            tMenuPunktShowNormale.Name = "ShowCoordinateItem"
            tMenuPunktShowNormale.TextKey = "ContextMenuItem_ShowCoordinate"
            tMenuPunkt.MenuItems.Add(tMenuPunktShowNormale)
            tMenuPunktShowNormale.Visible = True
            AddHandler tMenuPunktShowNormale.Click, AddressOf ShowCoordinateItem_Click
            '
            tMenuPunktHideCoordinate = New Galnelio.Controls.Menue.MenuItem()
            tMenuPunktHideCoordinate.Name = "HideCoordinateItem"
            tMenuPunktHideCoordinate.TextKey = "ContextMenuItem_HideCoordinate"
            tMenuPunkt.MenuItems.Add(tMenuPunktHideCoordinate)
            tMenuPunktHideCoordinate.Visible = True
            AddHandler tMenuPunktHideCoordinate.Click, AddressOf HideCoordinateItem_Click
            '
            tMenuPunktMoveCoordinate = New Galnelio.Controls.Menue.MenuItem()
            tMenuPunktMoveCoordinate.Name = "MoveCoordinateItem"
            tMenuPunktMoveCoordinate.TextKey = "ContextMenuItem_MoveCoordinate"
            tMenuPunkt.MenuItems.Add(tMenuPunktMoveCoordinate)
            tMenuPunktMoveCoordinate.Visible = True
            AddHandler tMenuPunktMoveCoordinate.Click, AddressOf MoveCoordinateItem_Click
            '
            p_ContextMenu.MenuItems.Add(tMenuPunkt)

        End If

    End Sub
    ''' <summary>
    ''' Sets the same text on the control and the picture box, so the tip appears wherever the
    ''' pointer rests. The default is an empty string.
    ''' </summary>
    Public Sub setToolTipText(Optional ByVal p_ToolTipText As String = "")
        ToolTipDachzeichnung.SetToolTip(Me, p_ToolTipText)
        ToolTipDachzeichnung.SetToolTip(Me.pictureBox, p_ToolTipText)
    End Sub

    Public Function getPictureBoxImage() As Image
        Return pictureBox.Image
    End Function

    ''' <summary>
    ''' Only the reference is stored. Neither this method nor deletePictureBoxImage disposes the
    ''' previous image.
    ''' </summary>
    Public Sub setPictureBoxImage(ByVal p_img As Image)
        pictureBox.Image = p_img
    End Sub

    Public Sub deletePictureBoxImage()
        pictureBox.Image = Nothing
    End Sub


    Private Sub PVObject_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        pictureBox.Dispose()
        Me.ToolTipDachzeichnung.Dispose()
    End Sub

    ''' <summary>
    ''' Copies the shape so the picture box is clipped the same way as the control.
    ''' </summary>
    Private Sub PVObject_RegionChanged(sender As Object, e As System.EventArgs) Handles Me.RegionChanged
        pictureBox.Region = Me.Region
    End Sub

    Private Sub PVObject_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        pictureBox.Size = Me.Size
    End Sub

    ''' <summary>
    ''' Both Resize and SizeChanged resync the box, so its size follows every change to the
    ''' control's size.
    ''' </summary>
    Private Sub PVObject_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        pictureBox.Size = Me.Size
    End Sub
End Class
End Namespace
