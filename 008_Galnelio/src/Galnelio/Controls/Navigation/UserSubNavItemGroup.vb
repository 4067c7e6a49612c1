' Lays out a two-row navigation strip: first-level items go left to right in the upper half of the
' panel, and the children of the active item go in the lower half. AddUserSubNavItem and
' AddUserSubNavItemSecondLevel only create and attach controls. Positions and the background
' bitmap are produced later by DoPaint, which runs through DoUpdate or SetActive(itemKey). DoPaint
' picks one of two layouts from the global design switch, and both record the X of the last list
' item in StartXvomLetztenHauptElement. The group disposes itself when it is not hosted by a
' UserSubNav.
Imports Galnelio.Controls.PanelExtended

Namespace Galnelio.Controls.Navigation
Public Class UserSubNavItemGroup
    Inherits PanelWithPictureBox

    Private m_OffsetLeft As Integer
    ''' <summary>
    ''' First-level items in insertion order. List order is the left-to-right order used by both
    ''' layouts, and AddUserSubNavItem keeps ItemKey unique within it.
    ''' </summary>
    Private m_UserSubNavItems As List(Of UserSubNavItem)
    Private m_LastItem As UserSubNavItem

    ''' <summary>Gruppe mit dem Namen p_Name (so findet IndexOfUserSubNavItemGroup sie).</summary>
    Public Sub New(ByVal p_Name As String)
        Me.Name = p_Name
        Me.m_UserSubNavItems = New List(Of UserSubNavItem)
    End Sub

    ''' <summary>
    ''' Returns the live list, not a copy. Items added to it directly skip the duplicate-key check
    ''' and are not added to Controls.
    ''' </summary>
    Public ReadOnly Property ItemList() As List(Of UserSubNavItem)
        Get
            Return m_UserSubNavItems

        End Get
    End Property
    ''' <summary>
    ''' Returns the ItemKey, not a display text, of the first active item, or Nothing when no item
    ''' is active.
    ''' </summary>
    Public ReadOnly Property SelectedItemText() As String
        Get
            For Each i As UserSubNavItem In m_UserSubNavItems
                If (i.ItemActive = True) Then
                    Return i.ItemKey
                End If
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Returns the userControlName of the first active item, the same value SetActive(itemKey)
    ''' compares against, or Nothing when no item is active.
    ''' </summary>
    Public ReadOnly Property SelectedItemID() As String
        Get
            For Each i As UserSubNavItem In m_UserSubNavItems
                If (i.ItemActive = True) Then

                    Return i.userControlName
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns the first active item in list order, or Nothing; if several items are flagged
    ''' active, the later ones are ignored.
    ''' </summary>
    Public ReadOnly Property SelectedItem() As UserSubNavItem
        Get
            For Each i As UserSubNavItem In m_UserSubNavItems

                If (i.ItemActive = True) Then

                    Return i
                End If
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Always False here, so in both layouts the child row starts under its parent instead of at
    ''' the left offset.
    ''' </summary>
    Private c_zweiteNavigationLinksBuendig As Boolean = False

    ''' <summary>
    ''' Set at the end of each layout pass to the X of the last item in the list, even when that
    ''' item is not first-level and was not positioned in that pass. It stays 0 before the first
    ''' paint or while the list is empty.
    ''' </summary>
    Private m_StartXvomLetztenHauptElement As Integer
    Public ReadOnly Property StartXvomLetztenHauptElement() As Integer
        Get
            Return m_StartXvomLetztenHauptElement
        End Get
    End Property

    Private m_paddingDiff
    ''' <summary>
    ''' Both branches rebuild BackgroundImage and reposition the child controls, so a Refresh is
    ''' needed afterwards to show the result.
    ''' </summary>
    Private Sub DoPaint()

        If Global.ModStyleVerwaltung.PVscout20Design() Then

            Me.DoPaintNew()

        Else
            Me.DoPaintOld()
        End If

    End Sub


    Private Sub DoPaintOld()
        Dim bmp As Bitmap
        Dim g As Graphics
        Dim i As Integer
        Dim suspos, xvar As Integer
        Dim ParentSize As Size

        ' A fresh bitmap the size of the panel is built on every pass, so nothing from a previous
        ' layout survives.
        bmp = New Bitmap(Me.Width, Me.Height)
        g = Graphics.FromImage(bmp)
        g.Clear(Me.BackColor)

        ParentSize = Me.ClientSize
        ' halfHeight is a boxed Double, so the divisions below are floating point and are only
        ' rounded by CInt. A 40-pixel panel gives 20, centring the top row at y=10 and the child
        ' row at y=30.
        Dim halfHeight As Object = ParentSize.Height / 2

        Using linePen As New Pen(Style.Color.SubNav.getSubNavDefaulteBorderColor())
            g.DrawLine(linePen, 0, CInt(halfHeight / 2), Me.Width, CInt(halfHeight / 2))
        End Using
        g.Dispose()
        ' The new image is assigned before the old one is disposed, so the control never holds a
        ' disposed bitmap.
        Dim oldImage As Image = Me.BackgroundImage
        Me.BackgroundImage = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()

        ParentSize = Me.ClientSize
        Dim itemTop As Integer = ParentSize.Height / 2

        ' xvar is the running X position. suspos saves the top-row position because the child loop
        ' advances xvar, and the next first-level item must continue from where the previous one
        ' ended.
        xvar = m_OffsetLeft
        suspos = xvar

        For i = 0 To m_UserSubNavItems.Count - 1

            ' Items with IsFirstLever equal to 0 are neither positioned nor expanded.
            If m_UserSubNavItems(i).IsFirstLever <> 0 Then

                xvar = suspos

                If i = 0 Then
                    m_UserSubNavItems(i).Location = New Point(CInt(xvar - m_paddingDiff), CInt(halfHeight / 2 - m_UserSubNavItems(i).Height / 2))
                    xvar = xvar + (m_UserSubNavItems(i).Width + (m_OffsetLeft - m_paddingDiff) / 2)
                Else
                    m_UserSubNavItems(i).Location = New Point(xvar, CInt(halfHeight / 2 - m_UserSubNavItems(i).Height / 2))
                    xvar = xvar + (m_UserSubNavItems(i).Width + m_OffsetLeft / 2)
                End If

                suspos = xvar

                ' Only the active item gets its children laid out; the children of other items
                ' keep their last position.
                If m_UserSubNavItems(i).ItemActive Then

                    If (m_UserSubNavItems(i).UserSubNavItems.Count > 0) Then
                        ' When the active item has children, the lower divider at three quarters
                        ' of the height is drawn onto a copy of the current background, and that
                        ' copy then replaces it.
                        bmp = New Bitmap(Me.BackgroundImage)
                        g = Graphics.FromImage(bmp)
                        Using linePen As New Pen(Style.Color.SubNav.getSubNavDefaulteBorderColor())
                            g.DrawLine(linePen, 0, CInt(Me.Height - halfHeight / 2), Me.Width, CInt(Me.Height - halfHeight / 2))
                        End Using
                        g.Dispose()
                        oldImage = Me.BackgroundImage
                        Me.BackgroundImage = bmp
                        If oldImage IsNot Nothing Then oldImage.Dispose()
                    End If

                    If c_zweiteNavigationLinksBuendig Then
                        xvar = m_OffsetLeft + m_UserSubNavItems(i).Width / 2
                    End If

                    For b_counter As Integer = 0 To m_UserSubNavItems(i).UserSubNavItems.Count - 1
                        ' Every child is shifted left by half of the parent's width. With the
                        ' parent at x=20, width 60 and offset 20, xvar is 20+60+10=90, so the
                        ' first child lands at x=60 and the next at 60 plus its width plus 10.
                        m_UserSubNavItems(i).UserSubNavItems(b_counter).Location = New Point(CInt(xvar - m_UserSubNavItems(i).Width / 2), CInt(Me.Height - halfHeight / 2 - m_UserSubNavItems(i).UserSubNavItems(b_counter).Height / 2))
                        xvar = xvar + (m_UserSubNavItems(i).UserSubNavItems(b_counter).Width + m_OffsetLeft / 2)
                    Next

                End If

            End If

        Next
        If m_UserSubNavItems.Count > 0 Then
            m_StartXvomLetztenHauptElement = m_UserSubNavItems(m_UserSubNavItems.Count - 1).Location.X
        End If

    End Sub


    Private Sub DoPaintNew()
        Dim bmp As Bitmap
        Dim g As Graphics
        Dim i As Integer

        Dim ParentSize As Size


        Dim penpos, suspos As Integer

        ParentSize = Me.ClientSize
        ' The separators span from an eighth to three eighths of the height, which centres them on
        ' the top row at a quarter of the height.
        Dim lineLength As Object = ParentSize.Height / 4
        ParentSize = Me.ClientSize
        Dim lineTop As Object = ParentSize.Height / 8

        bmp = New Bitmap(Me.Width, Me.Height)
        g = Graphics.FromImage(bmp)
        g.Clear(Me.BackColor)

        ParentSize = Me.ClientSize
        Dim halfHeight As Object = ParentSize.Height / 2

        ' Only the upper half is filled with the band color; the lower half keeps BackColor.
        Using backBrush As New SolidBrush(Style.Color.Allgemein.getRegKartenSubBackColor())
            g.FillRectangle(backBrush, 0, 0, Me.Width, CInt(halfHeight))
        End Using
        ' The bitmap becomes the background before drawing continues. g still draws into it, so
        ' the separators below appear on it, and g is disposed only after the loop.
        Dim oldImage As Image = Me.BackgroundImage
        Me.BackgroundImage = bmp
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' No stretching or tiling is applied: the bitmap is drawn at the origin at its own size.
        Me.BackgroundImageLayout = ImageLayout.None

        penpos = m_OffsetLeft
        suspos = penpos

        For i = 0 To m_UserSubNavItems.Count - 1

            If m_UserSubNavItems(i).IsFirstLever <> 0 Then

                penpos = suspos

                ' Both branches compute the same position; unlike the old layout, the first item
                ' gets no padding shift.
                If i = 0 Then
                    m_UserSubNavItems(i).Location = New Point(penpos, CInt(halfHeight / 2 - m_UserSubNavItems(i).Height / 2))
                    penpos = penpos + (m_UserSubNavItems(i).Width + m_OffsetLeft / 2)
                Else
                    m_UserSubNavItems(i).Location = New Point(penpos, CInt(halfHeight / 2 - m_UserSubNavItems(i).Height / 2))
                    penpos = penpos + (m_UserSubNavItems(i).Width + m_OffsetLeft / 2)
                End If

                ' The test uses the list index, so a separator is skipped only after the last list
                ' entry, not after the last first-level item.
                If i < m_UserSubNavItems.Count - 1 Then
                    Using sepPen As New Pen(Style.Color.Allgemein.getRegKartenDefaultForeColor())
                        ' The line is drawn 2 pixels left of where the next item starts, which is
                        ' Right plus half the offset.
                        g.DrawLine(sepPen,
                                   New PointF(m_UserSubNavItems(i).Right + CInt(m_OffsetLeft / 2) - 2, CSng(lineTop)),
                                   New PointF(m_UserSubNavItems(i).Right + CInt(m_OffsetLeft / 2) - 2, CSng(lineTop + lineLength)))
                    End Using
                End If

                suspos = penpos

                If m_UserSubNavItems(i).ItemActive Then

                    If c_zweiteNavigationLinksBuendig Then
                        penpos = m_OffsetLeft + m_UserSubNavItems(i).Width / 2
                    End If

                    For b_counter As Integer = 0 To m_UserSubNavItems(i).UserSubNavItems.Count - 1
                        m_UserSubNavItems(i).UserSubNavItems(b_counter).Location = New Point(CInt(penpos - m_UserSubNavItems(i).Width / 2), CInt(Me.Height - halfHeight / 2 - m_UserSubNavItems(i).UserSubNavItems(b_counter).Height / 2))
                        ' Moves each child down one pixel after it has been centred in the lower
                        ' half.
                        m_UserSubNavItems(i).UserSubNavItems(b_counter).Top += 1
                        penpos = penpos + (m_UserSubNavItems(i).UserSubNavItems(b_counter).Width + m_OffsetLeft / 2)

                        ' penpos has already advanced, so this separator sits 2 pixels left of
                        ' where the next child will start. It runs from this child's top plus an
                        ' eighth of the height, for a quarter of the height.
                        If b_counter < m_UserSubNavItems(i).UserSubNavItems.Count - 1 Then
                            Using childPen As New Pen(Style.Color.Allgemein.getRegKartenSubBackColor())
                                g.DrawLine(childPen,
                                           New PointF(CSng(penpos - m_UserSubNavItems(i).Width / 2 - 2), CSng(Me.Height - halfHeight / 2 - m_UserSubNavItems(i).UserSubNavItems(b_counter).Height / 2 + lineTop)),
                                           New PointF(CSng(penpos - m_UserSubNavItems(i).Width / 2 - 2), CSng(Me.Height - halfHeight / 2 - m_UserSubNavItems(i).UserSubNavItems(b_counter).Height / 2 + lineTop + lineLength)))
                            End Using
                        End If
                    Next

                End If

            End If

        Next
        g.Dispose()
        If m_UserSubNavItems.Count > 0 Then
            m_StartXvomLetztenHauptElement = m_UserSubNavItems(m_UserSubNavItems.Count - 1).Location.X
        End If

    End Sub


    ''' <summary>
    ''' Returns False without change when itemKey is already present. Otherwise it creates the item
    ''' with this group as owner and adds it to both the list and Controls. No repaint happens, so
    ''' the item is not placed until DoUpdate or SetActive(itemKey).
    ''' </summary>
    Public Function AddUserSubNavItem(itemKey As String, usercontrolName As String) As Boolean
        Dim c As UserSubNavItem

        For i = 0 To m_UserSubNavItems.Count - 1
            If itemKey = m_UserSubNavItems(i).ItemKey Then
                Return False

            End If
        Next

        c = New UserSubNavItem(itemKey, usercontrolName, Me)

        m_UserSubNavItems.Add(c)


        Me.Controls.Add(c)


        Return True


    End Function

    ''' <summary>
    ''' Searches linearly by ItemKey among first-level items only, and returns Nothing when no key
    ''' matches.
    ''' </summary>
    Public Function getUserSubNavItem(ByVal p_ctrlTextKey As String) As UserSubNavItem
        If (m_UserSubNavItems Is Nothing) Then Return Nothing
        For i = 0 To m_UserSubNavItems.Count - 1
            If p_ctrlTextKey = m_UserSubNavItems(i).ItemKey Then

                Return m_UserSubNavItems(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Looks up the parent by ItemKey among first-level items and delegates creation to the
    ''' parent's AddUserSubNavItem. It returns True as soon as the parent is found, without looking
    ''' at the parent's own result, and False when no first-level item has parentTextKey.
    ''' </summary>
    Public Function AddUserSubNavItemSecondLevel(itemKey As String, usercontrolName As String, parentTextKey As String, Optional p_isDialog As Boolean = False) As Boolean
        Dim c As UserSubNavItem
        For i = 0 To m_UserSubNavItems.Count - 1
            If parentTextKey = m_UserSubNavItems(i).ItemKey Then

                c = New UserSubNavItem(itemKey, usercontrolName, m_UserSubNavItems(i), p_isDialog)

                m_UserSubNavItems(i).AddUserSubNavItem(itemKey, usercontrolName, p_isDialog)

                Return True

            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Recomputes the layout and background, then forces an immediate repaint.
    ''' </summary>
    Public Sub DoUpdate()

        Me.DoPaint()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Matches against userControlName, not ItemKey, and makes the match exclusive: every other
    ''' item is cleared, and with no match all items end up inactive. Several items sharing a
    ''' userControlName would all become active.
    ''' </summary>
    Public Sub SetActive(ByVal itemKey As String)
        For i = 0 To m_UserSubNavItems.Count - 1

            If m_UserSubNavItems(i).userControlName = itemKey Then
                m_UserSubNavItems(i).ItemActive = True
            Else
                m_UserSubNavItems(i).ItemActive = False
            End If
        Next
        Me.DoPaint()
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Propagates the current state: active items run their own SetActive, and inactive ones clear
    ''' their children. If nothing was active, the first item is only flagged active; its SetActive
    ''' is not called and no repaint happens.
    ''' </summary>
    Public Sub SetActive()
        Dim fluchtige_variable As Boolean = False
        For i = 0 To m_UserSubNavItems.Count - 1

            If m_UserSubNavItems(i).ItemActive Then
                m_UserSubNavItems(i).SetActive()
                fluchtige_variable = True
            Else
                m_UserSubNavItems(i).DeaktiveChildrenItems()
            End If

        Next
        If Not fluchtige_variable AndAlso m_UserSubNavItems.Count > 0 Then
            m_UserSubNavItems(0).ItemActive = True
        End If

    End Sub

    ''' <summary>
    ''' Fires when the parent changes. Any parent other than a UserSubNav, including none after
    ''' removal (TypeOf on Nothing is False), makes the group dispose itself.
    ''' </summary>
    Private Sub UserSubNavItemGroup_BindingContextChanged(sender As Object, e As EventArgs) Handles Me.BindingContextChanged

        If (TypeOf Me.Parent Is UserSubNav = False) Then
            Me.Dispose()
        End If
    End Sub
    ''' <summary>Der Schlüssel der Gruppe: ihr Name.</summary>
    Public ReadOnly Property Key As String
        Get
            ' Returns the value passed to the constructor, unless Name is changed later.
            Return Me.Name
        End Get
    End Property

End Class
End Namespace
