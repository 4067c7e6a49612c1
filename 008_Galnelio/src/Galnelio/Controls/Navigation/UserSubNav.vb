' A navigation strip that hosts named groups of sub-navigation items and shows one group at a
' time. Activation by group or by item name first asks the parent FrmMain whether the current
' control may be left. The answer is stored in m_NavigationAbgelehnt, which SetActive and Aktivate
' read right after SetHauptbereichActive returns. Sizing widens the client area by any negative X
' offset so that horizontally shifted items still reach the right edge. It also raises
' eventSetVisibleScrollSubNav so a listener can show or hide scrolling.
Namespace Galnelio.Controls.Navigation
Public Class UserSubNav

    Public Event eventSetVisibleScrollSubNav(ByVal e As EventArgs, ByVal visible As Boolean)

    Private m_UserSubNavItemGroups As New List(Of UserSubNavItemGroup)
    Private m_SelectedGroup As UserSubNavItemGroup
    ''' <summary>
    ''' Overwritten by every SetHauptbereichActive call, so it only reflects the most recent
    ''' permission check.
    ''' </summary>
    Private m_NavigationAbgelehnt As Boolean

    Public ReadOnly Property UserSubNavItemGroups() As List(Of UserSubNavItemGroup)
        Get
            Return m_UserSubNavItemGroups
        End Get
    End Property

    ''' <summary>
    ''' Gibt die derzeit als aktiv markierte Gruppe zurück
    ''' </summary>
    Public ReadOnly Property SelectedGroup() As UserSubNavItemGroup
        Get
            Return m_SelectedGroup
        End Get
    End Property

    ''' <summary>
    ''' Gibt das derzeit als aktiv markierte SubNavItem zurück
    ''' </summary>
    Public ReadOnly Property SelectedItem() As UserSubNavItem
        Get
            If m_SelectedGroup Is Nothing Then Return Nothing
            Return m_SelectedGroup.SelectedItem
        End Get
    End Property

    ''' <summary>
    ''' Stellt oberste Gruppe als aktiv dar
    ''' </summary>
    Public Sub SetActive(ByVal p_GroupName As String, ByVal p_ItemName As String, ByVal p_VonHistory As Boolean)
        Try
            Dim i As Integer
            Dim groupName As String = p_GroupName
            ' An unknown group name falls back to the currently selected group for the permission
            ' check and visibility. The loop below still compares against p_GroupName, so in that
            ' case no group matches and the selection stays unchanged.
            If Me.IndexOfUserSubNavItemGroup(p_GroupName) = -1 Then groupName = m_SelectedGroup.Name
            Me.SetHauptbereichActive(groupName, p_VonHistory)
            If m_NavigationAbgelehnt Then Return

            For i = 0 To m_UserSubNavItemGroups.Count - 1
                If (m_UserSubNavItemGroups.Item(i).Name = p_GroupName) Then
                    m_UserSubNavItemGroups.Item(i).BringToFront()
                    m_UserSubNavItemGroups.Item(i).SetActive()
                    m_SelectedGroup = m_UserSubNavItemGroups.Item(i)
                End If
            Next

            ' The item is looked up in whatever group is selected after the loop, which is the
            ' previous group when p_GroupName matched none.
            Me.SetUnterbereichActive(p_ItemName)

        Catch ex As Exception
            Throw

        End Try
    End Sub

    ''' <summary>
    ''' Aktiviert einen Hauptbereich.
    ''' </summary>
    Public Sub SetHauptbereichActive(ByVal p_GroupName As String, ByVal p_VonHistory As Boolean)
        Dim selectedTemplateHasToBeDone As Boolean = False
        ' Only an empty group name coming from history sets this flag, which is passed on to the
        ' form's permission check.
        If p_GroupName = "" AndAlso p_VonHistory Then
            selectedTemplateHasToBeDone = True
        End If

        Dim main As FrmMain
        main = TryCast(Me.ParentForm, FrmMain)
        ' When the form refuses, the method returns before changing visibility or selection.
        ' Callers detect this through the field.
        m_NavigationAbgelehnt = Not main.isCurrentControlAllowToNavigate(selectedTemplateHasToBeDone)
        If m_NavigationAbgelehnt Then
            Return
        End If

        Try
            Dim i As Integer
            For i = 0 To m_UserSubNavItemGroups.Count - 1
                If (m_UserSubNavItemGroups.Item(i).Name = p_GroupName) Then
                    m_UserSubNavItemGroups.Item(i).BringToFront()
                    m_UserSubNavItemGroups.Item(i).Visible = True
                    m_UserSubNavItemGroups.Item(i).SetActive()
                    m_SelectedGroup = m_UserSubNavItemGroups.Item(i)
                    ' The matching group's name also becomes the selected ID of the form's
                    ' navRegisterkarten, keeping both navigations in step.
                    TryCast(Me.ParentForm, FrmMain).navRegisterkarten.SelectedID = m_UserSubNavItemGroups.Item(i).Name
                Else
                    m_UserSubNavItemGroups.Item(i).Visible = False
                End If
            Next

            ' Resets any horizontal shift to X = 0 before the scroll need and size are recomputed.
            Me.Location = New System.Drawing.Point(0, Me.Location.Y)
            Me.setVisible_Scroll_SubNav()
            If (Me.userSubNavBrauchtMehrPlatz) Then
                Me.synchsize(New Size(Me.Parent.Parent.Width, Me.Height))
            Else
                Me.synchsize(New Size(Me.Parent.Parent.Width, Me.Height))
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Function userSubNavBrauchtMehrPlatz() As Boolean
        If Me.SelectedGroup Is Nothing Then Return False
        ' Assumes all items are as wide as the first. For example, 6 items of 120 px give 720,
        ' which exceeds a 700 px grandparent, so the result is True.
        If SelectedGroup.ItemList.Count * SelectedGroup.ItemList.Item(0).Width > Me.Parent.Parent.Width Then Return True
        Dim pos As Point
        pos = Me.Location
        ' A negative X means the strip has been shifted left, so items lie outside the visible
        ' area.
        If pos.X < 0 Then
            Return True
        End If
        Return False
    End Function

    Public Sub setVisible_Scroll_SubNav()
        If Me.userSubNavBrauchtMehrPlatz = True Then
            RaiseEvent eventSetVisibleScrollSubNav(EventArgs.Empty, True)
        Else
            RaiseEvent eventSetVisibleScrollSubNav(EventArgs.Empty, False)
        End If
    End Sub

    ''' <summary>
    ''' Both checks are needed because the width is taken from the grandparent control.
    ''' </summary>
    Private Sub synchsize(ByVal p_size As Size)
        If (Me.Parent Is Nothing) Then Exit Sub
        If (Me.Parent.Parent Is Nothing) Then Exit Sub

        If (Me.userSubNavBrauchtMehrPlatz) Then
            ' The width covers the grandparent plus the part shifted off to the left. With a width
            ' of 800 and X = -150, this gives 800 - 30 + 150 = 920, or 950 when no extra space is
            ' needed.
            Me.ClientSize = New Size((Me.Parent.Parent.Width - 30) + (Me.Location.X * (-1)), p_size.Height)
        Else
            Me.ClientSize = New Size((Me.Parent.Parent.Width) + (Me.Location.X * (-1)), p_size.Height)
        End If
        If m_SelectedGroup Is Nothing Then Exit Sub
        ' The visible group gets exactly the strip's client size, so group and strip stay the same
        ' size.
        m_SelectedGroup.Size = Me.ClientSize
        ' The items take their size in their own paint (doUpdate); the group places them by it.
        For Each usni As UserSubNavItem In m_SelectedGroup.ItemList
            usni.doUpdate()
        Next
        m_SelectedGroup.DoUpdate()
    End Sub

    ''' <summary>
    ''' Setzt Grösse des Subnavs einschliesslich sichtbarer ItemGroup neu 
    ''' </summary>
    Public Sub setSize(ByVal p_size As Size)
        synchsize(p_size)
    End Sub

    ''' <summary>
    ''' Setzt Unterbereich active
    ''' </summary>
    Public Sub SetUnterbereichActive(ByVal p_ItemName As String)
        Try
            ' Errors are swallowed, including the case where no group has been selected yet.
            m_SelectedGroup.SetActive(p_ItemName)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Aktiviert das Subnav Item und dessen Hauptbereich.
    ''' </summary>
    Public Sub Aktivate(ByVal p_ItemName As String, ByVal p_VonHistory As Boolean)
        Try
            Dim i As Integer
            For i = 0 To m_UserSubNavItemGroups.Count - 1
                Dim j As Integer
                For j = 0 To m_UserSubNavItemGroups.Item(i).ItemList.Count - 1
                    ' Items are matched by userControlName across all groups in list order. The
                    ' first match wins because of the Return below.
                    If m_UserSubNavItemGroups.Item(i).ItemList.Item(j).userControlName = p_ItemName Then
                        Me.SetActive(m_UserSubNavItemGroups.Item(i).Name, m_UserSubNavItemGroups.Item(i).ItemList.Item(j).userControlName, p_VonHistory)
                        ' The tab selection is only updated when the form allowed the navigation.
                        If Not m_NavigationAbgelehnt Then TryCast(Me.ParentForm, FrmMain).navRegisterkarten.SelectedID = m_UserSubNavItemGroups.Item(i).Name
                        Return
                    End If
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub

    Public Sub AddUserSubNavItemGroup(ByRef p_Group As UserSubNavItemGroup)
        ' Each group is stacked at the origin with the strip's current size and stretches
        ' horizontally with it. Visibility is decided later by SetHauptbereichActive.
        p_Group.Location = New Point(0, 0)
        p_Group.Size = Me.Size
        p_Group.Anchor = AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
        Me.Controls.Add(p_Group)
        Me.m_UserSubNavItemGroups.Add(p_Group)
        p_Group.DoUpdate()
    End Sub

    Public Function IndexOfUserSubNavItemGroup(ByVal p_Name As String) As Integer
        If Not m_UserSubNavItemGroups Is Nothing Then
            ' Returns -1 for an empty list or an unknown name. With duplicate names, the first
            ' index found is returned.
            If m_UserSubNavItemGroups.Count <= 0 Then Return -1
            For i As Integer = 0 To m_UserSubNavItemGroups.Count - 1
                If p_Name = m_UserSubNavItemGroups.Item(i).Name Then Return i
            Next
        End If
        Return -1
    End Function

    Public Function GetUserSubNavItemGroup(ByVal p_Index As Integer) As UserSubNavItemGroup
        If m_UserSubNavItemGroups Is Nothing Then Return Nothing

        ' An invalid index throws instead of returning Nothing, unlike a missing list.
        If (p_Index < 0) Or (p_Index >= m_UserSubNavItemGroups.Count()) Then
            Throw New System.IndexOutOfRangeException()
        End If

        Return m_UserSubNavItemGroups.Item(p_Index)
    End Function

    Public Function GetUserSubNavItemGroup(ByVal p_Name As String) As UserSubNavItemGroup
        Dim i As Integer = Me.IndexOfUserSubNavItemGroup(p_Name)
        ' Unknown names yield Nothing rather than an exception.
        If i <> -1 Then
            Return Me.GetUserSubNavItemGroup(i)
        End If
        Return Nothing
    End Function

    Private Sub UserSubNav_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        ' Moving the strip, for example to a negative X when shifting items, changes the required
        ' width, so the size is recomputed.
        synchsize(Me.Size)
    End Sub

    Private Sub UserSubNav_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Every resize re-evaluates whether scrolling is needed and notifies listeners.
        Me.setVisible_Scroll_SubNav()
    End Sub
End Class
End Namespace
