' Represents a roof corner point as a small round marker on the drawing and passes the user
' actions on it to its parent roof-elements object. The context menu built here holds delete,
' deselect and select entries whose visibility is later switched by name from the Selected state,
' so the names used when building and when toggling must match. Drawing, selection and shifting
' all go through parentRoofElemente and its parentRoof, and updateImage does nothing while either
' is missing or corner points are hidden. On mouse up a changed location is handed to the parent
' as a shift of the selected point, followed by a roof update and a SelectRoofpoint call with this
' ID and False.
Imports System.Drawing.Drawing2D
Imports Galnelio.Zeichnung.Controls.Menue
Imports Galnelio.Sprache
Namespace Controls
#Region "-- Roofpoint --"
Public Class Roofpoint
    Inherits Item

    ''' <summary>
    ''' Herstellen des Kontextmenüs
    ''' </summary>
    Public Overrides Sub buildContextMenu()
        Dim menu As System.Windows.Forms.ContextMenu
        Dim menuItem As MenuItem

        ' Delete starts visible while deselect is hidden; setContextMenuBySelctionChanged later
        ' hides delete too whenever the point is not selected.
        menu = New System.Windows.Forms.ContextMenu

        menuItem = New MenuItem
        menuItem.Name = "deleteitem"
        menuItem.TextKey = "ps_deleteitem"
        menu.MenuItems.Add(menuItem)
        menuItem.Visible = True
        AddHandler menuItem.Click, AddressOf Me.DeleteRoofpointItem_Click

        menuItem = New MenuItem
        menuItem.Name = "deselectitem"
        menuItem.TextKey = "ps_deselectitem"
        menu.MenuItems.Add(menuItem)
        menuItem.Visible = False
        AddHandler menuItem.Click, AddressOf Me.DeselectRoofpointItem_Click

        menuItem = New MenuItem
        menuItem.Name = "selectitem"
        menuItem.TextKey = "ps_selectitem"
        menu.MenuItems.Add(menuItem)
        menuItem.Visible = True
        AddHandler menuItem.Click, AddressOf Me.SelectRoofpointItem_Click

        Me.ContextMenu = menu

        'Common ContextMenu
        Me.addCommonContextMenuItems(Me.ContextMenu)

    End Sub

    Public Overrides Sub scaleObject(ByVal factorX As Single, ByVal factorY As Single, ByVal offsetx As Single, ByVal offsetY As Single)
        ' Hier nicht skalieren, da die Plotter-Punkte nicht mehr mit dem Rahmen geführt werden sollen
    End Sub

    Public Overrides Sub updateImage()

        ' Any exception while drawing is swallowed, so setImage is not reached and the image is
        ' not replaced in that call.
        Try
            If parentRoofElemente Is Nothing Then Exit Sub
            If parentRoofElemente.parentRoof Is Nothing Then Exit Sub

            If parentRoofElemente.parentRoof.ZeigeDacheckPunkte = False Then
                Exit Sub
            End If

            Dim bmp As Bitmap = New Bitmap(Me.Width, Me.Height)
            Dim g As Graphics = Graphics.FromImage(bmp)

            Dim myPath As New System.Drawing.Drawing2D.GraphicsPath
            ' The full 360-degree pie spans the control's whole width and height, so a non-square
            ' control gives an ellipse rather than a circle.
            myPath.AddPie(0, 0, Me.Width, Me.Height, 0, 360.0F)

            Dim myRegion As New System.Drawing.Region(myPath)
            ' Red marks the selected point and black any other, so Selected must be current before
            ' this runs.
            If Me.Selected Then
                g.FillRegion(Brushes.Red, myRegion)
            Else
                g.FillRegion(Brushes.Black, myRegion)
            End If
            Me.setImage(bmp)
            bmp = Nothing
            myRegion.Dispose()
            myPath.Dispose()
            g.Dispose()
            g = Nothing
        Catch ex As Exception

        End Try

    End Sub

    Public Overrides Sub setContextMenuBySelctionChanged()

        ' Without a built menu there is nothing to toggle, so buildContextMenu has to run first.
        If Me.ContextMenu Is Nothing Then Exit Sub

        'Nur wenn was selectiert ist, kann das deselect aktiviert werden.
        If Me.Selected Then

            ' Matching is by Name, so entries added by addCommonContextMenuItems under other names
            ' keep their visibility.
            For Each myItem As System.Windows.Forms.MenuItem In Me.ContextMenu.MenuItems

                Select Case myItem.Name
                    Case "deleteitem"
                        myItem.Visible = True
                    Case "deselectitem"
                        myItem.Visible = True
                    Case "selectitem"
                        myItem.Visible = False
                End Select
            Next
        Else

            For Each myItem As System.Windows.Forms.MenuItem In Me.ContextMenu.MenuItems

                Select Case myItem.Name
                    Case "deleteitem"
                        myItem.Visible = False
                    Case "deselectitem"
                        myItem.Visible = False
                    Case "selectitem"
                        myItem.Visible = True
                End Select
            Next

        End If

    End Sub

    Private m_Size As Single
    ''' <summary>
    ''' One value serves as both width and height of Size_cm; for example 0.5 gives Size_cm of 0.5
    ''' by 0.5, and the marker is redrawn.
    ''' </summary>
    Public Property PointSize As Single
        Get
            Return m_Size
        End Get
        Set(value As Single)
            m_Size = value
            Me.Size_cm = New SizeF(value, value)
            Me.updateImage()
        End Set
    End Property

    Private Sub DeleteRoofpointItem_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs)
        parentRoofElemente.DeleteRoofPoint(Me.ID)
    End Sub

    Private Sub SelectRoofpointItem_Click(ByVal sender As System.Object, _
                                          ByVal e As System.EventArgs)
        Try
            parentRoofElemente.SelectRoofpoint(Me.ID, True)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DeselectRoofpointItem_Click(ByVal sender As System.Object, _
                                                                              ByVal e As System.EventArgs)
        Try
            ' An ID of -1 with False asks the parent to clear the selection instead of picking a
            ' point.
            parentRoofElemente.SelectRoofpoint(-1, False)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Double-click toggles selection: a selected point is deselected, otherwise this point's ID is
    ''' selected.
    ''' </summary>
    Private Sub Roofpoint_DoubleClick(sender As Object, e As EventArgs)
        If Me.parentRoofElemente IsNot Nothing Then
            If Me.Selected Then
                Try
                    Me.parentRoofElemente.SelectRoofpoint(-1, False)
                Catch ex As Exception

                End Try
            Else
                Try
                    Me.parentRoofElemente.SelectRoofpoint(Me.ID, True)
                Catch ex As Exception

                End Try
            End If

        End If
    End Sub
#Region "... Delete ..."

    ''' <summary>
    ''' Deletion reuses the menu handler, so it always ends in parentRoofElemente.DeleteRoofPoint
    ''' with this ID.
    ''' </summary>
    Public Sub Remove()
        Me.DeleteRoofpointItem_Click(Me, New System.EventArgs())
    End Sub

#End Region


    Private Sub Roofpoint_MouseEnter(sender As Object, e As EventArgs)
        ' ID is zero-based and shown plus one. positionInMM is in millimetres and Origin_cm is
        ' scaled by 10 to match, then the difference is divided by 10; Y is origin minus position,
        ' so upward counts positive. Example: position (1250, 300) and origin (100, 50) give
        ' XY=25|20.
        Me.setToolTipText(Sprache.Sprache.getText("cm_roofpoint") & " " & Me.ID + 1 & " - XY=" & CInt((Me.positionInMM.X - parentRoofElemente.Origin_cm.X * 10) / 10).ToString & "|" & CInt((parentRoofElemente.Origin_cm.Y * 10 - Me.positionInMM.Y) / 10).ToString)
    End Sub

    Private Sub Roofpoint_MouseLeave(sender As Object, e As EventArgs)
        Me.setToolTipText("")
    End Sub

    Private m_Clicked As Boolean

    Private newLocation As Point
    Private oldlocation As PointF
    Private newMouseLocation As Point
    Private oldMouselocation As Point

    ''' <summary>
    ''' Held in millimetres; the tooltip and MoveCoordinateItem_Click divide it by 10.
    ''' </summary>
    Public positionInMM As System.Drawing.Point

    Private Sub Roofpoint_MouseUp(sender As Object, e As MouseEventArgs)
        If m_Clicked Then
            m_Clicked = False

            ' A shift is committed only when the location differs from oldlocation; the trace is
            ' cleared and the manual-statics message shown before the selected point is moved to
            ' newLocation.
            If Me.oldlocation <> newLocation Then
                Try
                    Me.parentRoofElemente.ClearRoofpointSpur()
                    Me.parentRoofElemente.zeigeMeldungStatikWurdeManuelGeaender(Me, e)
                    Me.parentRoofElemente.SelectedRoofpointShift(newLocation, True)
                    Me.parentRoofElemente.RoofpointSelected = False
                Catch ex As Exception
                End Try
            End If

            ' These run whether or not the point moved, so each mouse up that ends a click
            ' rebuilds the roof.
            Me.parentRoofElemente.UpdateRoof()
            parentRoofElemente.SelectRoofpoint(Me.ID, False)
        End If

    End Sub

    Public Overrides Sub MoveCoordinateItem_Click(ByVal sender As System.Object, _
                                    ByVal e As System.EventArgs)
        Try
            ' CInt rounds halves to even, so 1255 mm becomes 126 and 1245 mm becomes 124.
            Me.parentRoofElemente.MoveCoordinateToRealPosition(New Point(CInt(Me.positionInMM.X / 10.0), CInt(Me.positionInMM.Y / 10.0)))
        Catch ex As Exception

        End Try


    End Sub
End Class
#End Region
End Namespace
