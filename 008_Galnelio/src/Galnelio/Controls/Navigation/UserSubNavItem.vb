' Draws one entry of a two-level sub-navigation strip as a UserControl whose BackgroundImage is a
' freshly rendered bitmap, and turns clicks into screen changes. A first-level entry belongs to a
' UserSubNavItemGroup and owns a list of second-level entries, which it creates through
' AddUserSubNavItem and places into that group's Controls. Mouse enter and leave, activation,
' visibility, language changes and doUpdate all lead to DoPaint, which picks one of two renderers
' by the global design switch; the renderers recompute the size before drawing. A click goes to
' SetActive(String) of the parent group or parent item, and the item version sets ItemActive on
' each child. Setting ItemActive to True then runs the parameterless SetActive, which swaps
' content in the hosting FrmMain or opens a modal form.
Imports Galnelio.Serialisation
Imports Galnelio.Forms

Namespace Galnelio.Controls.Navigation
Partial Public Class UserSubNavItem
    Inherits UserControl

    ''' <summary>
    ''' Name of the screen this entry opens. When it is empty, clicks and SetActive do nothing.
    ''' SetActive(String) matches siblings by this name, and so do the first and last checks in the
    ''' zeichneItem helpers.
    ''' </summary>
    Public userControlName As String
    ''' <summary>
    ''' Text key for the caption lookup, for MeasureString in SetSize and for the duplicate check
    ''' among siblings in AddUserSubNavItem.
    ''' </summary>
    Public ItemKey As String
    ''' <summary>
    ''' Target width. SetSize copies it to Width on every repaint, so a Width set directly is
    ''' overwritten at the next paint. The constructors seed it from the initial Width.
    ''' </summary>
    Dim m_With As Integer
    ''' <summary>
    ''' Layout offsets read by SetSize: the left offset narrows the measuring width, and the top and
    ''' text-top offsets are added above the measured text height.
    ''' </summary>
    Dim m_OffsetLeft As Integer
    Dim m_OffsetLeft_Level2 As Integer
    Dim m_OffsetTop As Integer
    Dim m_OffsetTextTop As Integer
    Dim m_RectangleSize As Single
    Dim m_RectangleAreaWidth As Single
    Dim m_RectangleAreaHeight As Single
    ''' <summary>
    ''' Vertical inset for the narrower background band of inactive entries and for the text
    ''' rectangle in those states. The band is Height - 2 * m_padding tall.
    ''' </summary>
    Dim m_padding As Integer

    ''' <summary>
    ''' Setting this only stores the width; it takes effect through SetSize at the next DoPaint, and
    ''' the setter does not repaint by itself.
    ''' </summary>
    Public Property SubNavWidth() As Integer
        Get
            Return Me.m_With
        End Get
        Set(ByVal value As Integer)
            Me.m_With = value
        End Set
    End Property

    Public ReadOnly Property OffsetLeft() As Integer
        Get
            Return Me.m_OffsetLeft
        End Get
    End Property

    ''' <summary>
    ''' Exposes the Boolean flag as Integer, so True reads as -1 and False as 0. The comparison
    ''' IsFirstLever = 0 in the click handler depends on that conversion.
    ''' </summary>
    Public ReadOnly Property IsFirstLever() As Integer
        Get
            Return Me.m_IsFirstLever
        End Get
    End Property

#Region "Colors"
    ''' <summary>
    ''' setColors rebuilds these brushes and pens, using different style getters for first-level and
    ''' second-level entries.
    ''' </summary>
    Dim m_BrushAktivBackColor As Brush
    Dim m_BrushDefaultBackcolor As Brush
    Dim m_BrushAktivForecolor As Brush
    ''' <summary>
    ''' Declared without a type, so it is held as Object and the FillRectangle calls that pass it
    ''' are resolved at run time.
    ''' </summary>
    Dim m_brushHighlightBackcolor
    Dim m_BrushMouseOverForecolor As Brush
    Dim m_PenAktiveHighlightBorderColor As Pen
    Dim m_BrushMouseOutForecolor As Brush
    Dim m_PenAktiveBorderColor As Pen
#End Region

#Region "Fonts"
    ''' <summary>
    ''' Fonts are fetched once per instance when the field initialisers run. The newer renderer uses
    ''' m_FontActive for active and most hovered captions.
    ''' </summary>
    Dim m_FontActive As Font = Style.Font.SubNav.getFontActive()
    Dim m_Font As Font = Style.Font.SubNav.getFont()

#End Region

    ''' <summary>
    ''' Each renderer first clears the whole bitmap with this color, so any area outside the drawn
    ''' rectangles shows it.
    ''' </summary>
    Dim m_itemBackcolor As Color

    ''' <summary>
    ''' True after MouseLeave and False after MouseEnter. As a Boolean it starts False, so before
    ''' the first mouse event an entry draws its hover variant.
    ''' </summary>
    Dim m_MouseOut As Boolean
    Dim m_Active As Boolean
    ''' <summary>
    ''' The group the entry is shown in. Second-level entries copy it from their parent item, so
    ''' their children land in the same Controls collection.
    ''' </summary>
    Dim m_ParentGroup As UserSubNavItemGroup
    ''' <summary>
    ''' Set only by the second-level constructor. The click handler sends second-level clicks to
    ''' this item.
    ''' </summary>
    Dim m_ParentItem As UserSubNavItem
    Dim m_IsFirstLever As Boolean
    Dim m_isDialog As Boolean

    ''' <summary>
    ''' Children of a first-level entry; second-level entries get an empty list too.
    ''' SetActive(String), DeaktiveChildrenItems and EnableChildrenItems walk it in insertion order.
    ''' </summary>
    Public UserSubNavItems As List(Of UserSubNavItem)

    ''' <summary>Eintrag der ersten Ebene einer Gruppe.</summary>
    Public Sub New(ByVal p_itemKey As String, ByVal p_userControlName As String, ByVal p_ParentGroup As UserSubNavItemGroup)
        ' setColors has to run after m_IsFirstLever is set, because it chooses the palette from
        ' that flag. m_With captures the default Width so that the first SetSize keeps it.
        Me.ItemKey = p_itemKey
        Me.userControlName = p_userControlName
        Me.m_ParentGroup = p_ParentGroup
        Me.m_IsFirstLever = True
        Me.UserSubNavItems = New List(Of UserSubNavItem)
        Me.m_With = Me.Width
        Me.setColors()
    End Sub

    ''' <summary>Eintrag der zweiten Ebene unter p_ParentItem.</summary>
    Public Sub New(ByVal p_itemKey As String, ByVal p_userControlName As String, ByVal p_ParentItem As UserSubNavItem, Optional ByVal p_isDialog As Boolean = False)
        Me.ItemKey = p_itemKey
        Me.userControlName = p_userControlName
        Me.m_ParentItem = p_ParentItem
        ' p_ParentItem must not be Nothing, since its group is read here; AddUserSubNavItem
        ' depends on this group to display the child.
        Me.m_ParentGroup = p_ParentItem.m_ParentGroup
        Me.m_IsFirstLever = False
        Me.m_isDialog = p_isDialog
        Me.UserSubNavItems = New List(Of UserSubNavItem)
        Me.m_With = Me.Width
        Me.setColors()
    End Sub

    ''' <summary>
    ''' Appends a second-level child unless a sibling already has the same ItemKey. It returns False
    ''' for a duplicate and changes nothing; for example, with keys "a" and "b" present, adding "b"
    ''' returns False. Only ItemKey is compared, so two children may open the same userControlName.
    ''' The new child goes into UserSubNavItems and into the group's Controls, where it is
    ''' displayed.
    ''' </summary>
    Public Function AddUserSubNavItem(ByVal itemKey As String, ByVal usercontrolName As String, Optional ByVal p_isDialog As Boolean = False) As Boolean

        Dim addItem As UserSubNavItem
        For i As Integer = 0 To (UserSubNavItems.Count() - 1)
            If itemKey = UserSubNavItems.Item(i).ItemKey Then
                Return False
            End If
        Next
        addItem = New UserSubNavItem(itemKey, usercontrolName, Me, p_isDialog)
        UserSubNavItems.Add(addItem)
        Me.m_ParentGroup.Controls.Add(addItem)
        Return True
    End Function

    Public Property ItemActive() As Boolean
        Get
            Return Me.m_Active
        End Get
        Set(ByVal Value As Boolean)
            ' Deactivation stores the flag and repaints. For a first-level entry it also
            ' deactivates and hides every child, and any exception from that step is swallowed.
            If Value = False Then
                Me.m_Active = Value
                Me.DoPaint()
                If Me.IsFirstLever Then
                    Try
                        Me.DeaktiveChildrenItems()
                    Catch ex As Exception
                    End Try
                End If
            Else
                ' The flag is stored before SetActive and the repaint, so both already see the
                ' entry as active. Setting True on an entry that is already active runs SetActive
                ' again.
                Me.m_Active = Value
                ' SetActive runs before the repaint. A second-level entry's modal form blocks
                ' here, so the entry repaints as active only after that form closes.
                Me.SetActive()
                Me.DoPaint()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Repainting looks the caption up again in the current language, and SetSize re-measures it,
    ''' so the height follows the new text length.
    ''' </summary>
    Public Overrides Sub setLanguage()
        Me.DoPaint()
    End Sub


    Private Sub DoPaint()
        ' The design switch is read on every call, so a change of design takes effect at each
        ' entry's next repaint.
        If ModStyleVerwaltung.PVscout20Design() Then
            Me.DoPaintNew()
        Else
            Me.DoPaintOld()
        End If
    End Sub

    ''' <summary>
    ''' Renders into a new bitmap and installs it as BackgroundImage. Active first-level entries
    ''' fill the full height and get two highlight lines at y = 1 and 2. Inactive entries draw a
    ''' band inset by m_padding, and hovering paints a full-height highlight over it. If an
    ''' exception occurs before the swap, the previous image stays in place.
    ''' </summary>
    Private Sub DoPaintOld()
        Dim img As Bitmap
        Dim g As Graphics
        Dim sf As StringFormat
        Dim alpha As Single

        Try
            Me.SuspendLayout()
            ' SetSize has to run before the bitmap is created, because the bitmap takes the
            ' control's current Width and Height.
            Me.SetSize()

            sf = New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            img = New Bitmap(Me.Width, Me.Height)
            g = Graphics.FromImage(img)
            alpha = 0
            g.Clear(Me.m_itemBackcolor)

            If Not Me.ItemKey Is Nothing Or String.IsNullOrEmpty(Me.ItemKey) Then
                If Me.IsFirstLever Then
                    If Me.ItemActive Then
                        Select Case Me.m_MouseOut
                            Case True
                                g.FillRectangle(Me.m_BrushAktivBackColor, New Rectangle(0, 0, Me.m_With, Me.Height))
                                g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, 0, Me.m_With - 1, Me.Height - 1))
                                ' The rectangle is Height + 2 tall, so the centred text sits 1 px
                                ' lower; with Height 30 its centre is y = 16 instead of 15.
                                g.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.ItemKey), Me.m_Font, Me.m_BrushAktivForecolor, New RectangleF(0, 0, Me.Width, Me.Height + 2), sf)
                            Case False
                                g.FillRectangle(Me.m_brushHighlightBackcolor, New Rectangle(0, 0, Me.m_With, Me.Height))
                                g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, 0, Me.m_With - 1, Me.Height - 1))
                                ' The text rectangle starts at m_padding and is Height - m_padding
                                ' tall, so its centre is (Height + m_padding) / 2; Height 30 and
                                ' m_padding 4 give y = 17.
                                g.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.ItemKey), Me.m_Font, Me.m_BrushMouseOverForecolor, New RectangleF(0, Me.m_padding, Me.Width, Me.Height - Me.m_padding), sf)
                        End Select
                        g.DrawLine(Me.m_PenAktiveHighlightBorderColor, 0, 1, Me.m_With, 1)
                        g.DrawLine(Me.m_PenAktiveHighlightBorderColor, 0, 2, Me.m_With, 2)
                    Else
                        ' The band runs from y = m_padding and is Height - 2 * m_padding tall;
                        ' Height 30 and m_padding 4 give a 22 px band starting at y = 4.
                        g.FillRectangle(Me.m_BrushDefaultBackcolor, New Rectangle(0, Me.m_padding, Me.m_With, Me.Height - 2 * Me.m_padding))
                        g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, Me.m_padding, Me.m_With - 1, Me.Height - 2 * Me.m_padding))
                        Select Case Me.m_MouseOut
                            Case True
                                g.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.ItemKey), Me.m_Font, Me.m_BrushMouseOutForecolor, New RectangleF(0, Me.m_padding, Me.Width, Me.Height - Me.m_padding), sf)
                            Case False
                                ' Hovering an inactive entry paints a full-height highlight over
                                ' the padded band drawn just above.
                                g.FillRectangle(Me.m_brushHighlightBackcolor, New Rectangle(0, 0, Me.m_With, Me.Height))
                                g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, 0, Me.m_With - 1, Me.Height - 1))
                                g.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.ItemKey), Me.m_Font, Me.m_BrushMouseOverForecolor, New RectangleF(0, Me.m_padding, Me.Width, Me.Height - Me.m_padding), sf)
                        End Select
                    End If
                Else
                    If Me.ItemActive Then
                        g.FillRectangle(Me.m_BrushAktivBackColor, New Rectangle(0, 0, Me.m_With, Me.Height))
                        g.DrawLine(Me.m_PenAktiveHighlightBorderColor, 0, 1, Me.m_With, 1)
                        g.DrawLine(Me.m_PenAktiveHighlightBorderColor, 0, 2, Me.m_With, 2)
                        g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, 0, Me.m_With - 1, Me.Height - 1))
                        g.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.ItemKey), Me.m_Font, Me.m_BrushAktivForecolor, New RectangleF(0, 0, Me.Width, Me.Height + 2), sf)
                    Else
                        g.FillRectangle(Me.m_BrushDefaultBackcolor, New Rectangle(0, Me.m_padding, Me.m_With, Me.Height - 2 * Me.m_padding))
                        g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, Me.m_padding, Me.m_With - 1, Me.Height - 2 * Me.m_padding))
                        Select Case Me.m_MouseOut
                            Case True
                                g.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.ItemKey), Me.m_Font, Me.m_BrushMouseOutForecolor, New RectangleF(0, Me.m_padding, Me.Width, Me.Height - Me.m_padding), sf)
                            Case False
                                g.FillRectangle(Me.m_brushHighlightBackcolor, New Rectangle(0, 0, Me.m_With, Me.Height))
                                g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, 0, Me.m_With - 1, Me.Height - 1))
                                g.DrawString(Global.PVscout.Sprache.Sprache.getText(Me.ItemKey), Me.m_Font, Me.m_BrushMouseOverForecolor, New RectangleF(0, Me.m_padding, Me.Width, Me.Height - Me.m_padding), sf)
                        End Select
                    End If
                End If
            End If

            sf.Dispose()
            g.Dispose()
            ' The old image is read before the swap and disposed only after the new one is
            ' installed, so the control never holds a disposed image.
            Dim altesBild As Image = Me.BackgroundImage
            Me.BackgroundImage = img
            If altesBild IsNot Nothing Then altesBild.Dispose()
            Me.ResumeLayout(False)
            Me.PerformLayout()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same flow as DoPaintOld, but it calls setColors on every paint so style changes apply. It
    ''' uses m_FontActive for active and most hovered states. First-level inactive entries fill the
    ''' full height with the highlight brush instead of a padded band.
    ''' </summary>
    Private Sub DoPaintNew()
        Dim img As Bitmap
        Dim g As Graphics
        Dim sf As StringFormat
        Dim itemHeight As Integer
        Dim alpha As Single

        Try
            Me.SuspendLayout()
            Me.SetSize()
            ' This follows SetSize because setColors sizes the gradient highlight brush from the
            ' current m_With and Height, which SetSize has just updated.
            Me.setColors()

            sf = New StringFormat
            ' itemHeight stays 0, so Height + itemHeight in the text rectangles below equals
            ' Height.
            itemHeight = 0
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            img = New Bitmap(Me.Width, Me.Height)
            g = Graphics.FromImage(img)
            alpha = 0
            g.Clear(Me.m_itemBackcolor)

            If Not Me.ItemKey Is Nothing Or String.IsNullOrEmpty(Me.ItemKey) Then
                If Me.IsFirstLever Then
                    If Me.ItemActive Then
                        Select Case Me.m_MouseOut
                            Case True
                                g.FillRectangle(Me.m_BrushAktivBackColor, New Rectangle(0, 0, Me.m_With, Me.Height))
                                g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, 0, Me.m_With - 1, Me.Height - 1))
                                g.DrawString(Me.getString(), Me.m_FontActive, Me.m_BrushAktivForecolor, New RectangleF(0, 0, Me.Width, Me.Height + itemHeight), sf)
                            Case False
                                g.FillRectangle(Me.m_BrushAktivBackColor, New Rectangle(0, 0, Me.m_With, Me.Height))
                                g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, 0, Me.m_With - 1, Me.Height - 1))
                                g.DrawString(Me.getString(), Me.m_FontActive, Me.m_BrushMouseOverForecolor, New RectangleF(0, 0, Me.Width, Me.Height + itemHeight), sf)
                        End Select
                    Else
                        Select Case Me.m_MouseOut
                            Case True
                                g.FillRectangle(Me.m_brushHighlightBackcolor, New Rectangle(0, 0, Me.m_With, Me.Height))
                                g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, 0, Me.m_With - 1, Me.Height - 1))
                                ' This rectangle starts at m_padding but keeps the full Height, so
                                ' it reaches m_padding below the bitmap; its centre is m_padding /
                                ' 2 + Height / 2, for example 17 for Height 30 and m_padding 4.
                                g.DrawString(Me.getString(), Me.m_Font, Me.m_BrushMouseOutForecolor, New RectangleF(0, Me.m_padding, Me.Width, Me.Height + itemHeight), sf)
                            Case False
                                g.FillRectangle(Me.m_brushHighlightBackcolor, New Rectangle(0, 0, Me.m_With, Me.Height))
                                g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, 0, Me.m_With - 1, Me.Height - 1))
                                g.DrawString(Me.getString(), Me.m_FontActive, Me.m_BrushMouseOverForecolor, New RectangleF(0, Me.m_padding, Me.Width, Me.Height + itemHeight), sf)
                        End Select
                    End If
                Else
                    If Me.ItemActive Then
                        g.FillRectangle(Me.m_BrushAktivBackColor, New Rectangle(0, 0, Me.m_With, Me.Height))
                        g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, 0, Me.m_With - 1, Me.Height - 1))
                        g.DrawString(Me.getString(), Me.m_FontActive, Me.m_BrushAktivForecolor, New RectangleF(0, 0, Me.Width, Me.Height + 2), sf)
                    Else
                        ' Second-level inactive entries keep the padded band, and the hover cases
                        ' below change only the caption font and colour.
                        g.FillRectangle(Me.m_BrushDefaultBackcolor, New Rectangle(0, Me.m_padding, Me.m_With, Me.Height - 2 * Me.m_padding))
                        g.DrawRectangle(Me.m_PenAktiveBorderColor, New Rectangle(0, Me.m_padding, Me.m_With - 1, Me.Height - 2 * Me.m_padding))
                        Select Case Me.m_MouseOut
                            Case True
                                g.DrawString(Me.getString(), Me.m_Font, Me.m_BrushMouseOutForecolor, New RectangleF(0, Me.m_padding, Me.Width, Me.Height - Me.m_padding), sf)
                            Case False
                                g.DrawString(Me.getString(), Me.m_FontActive, Me.m_BrushMouseOverForecolor, New RectangleF(0, Me.m_padding, Me.Width, Me.Height - Me.m_padding), sf)
                        End Select
                    End If
                End If
            End If

            sf.Dispose()
            g.Dispose()
            Dim altesBild As Image = Me.BackgroundImage
            Me.BackgroundImage = img
            If altesBild IsNot Nothing Then altesBild.Dispose()
            Me.ResumeLayout(False)
            Me.PerformLayout()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Works out whether this entry is first or last in the group's ItemList by comparing
    ''' userControlName, so an entry that shares its name with the first item also counts as first.
    ''' The fill passes x2 and y2 to FillRectangle as width and height.
    ''' </summary>
    Private Sub zeichneItem_Zenlalio(ByVal g As Graphics, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, ByVal p_radius As Integer, ByVal p_hintergrund As Brush, Optional p_istActive As Boolean = False)
        Dim isLastItem As Boolean
        Dim istFirstItem As Boolean

        istFirstItem = False
        isLastItem = False
        If Me.m_ParentGroup IsNot Nothing Then
            If Me.m_ParentGroup.ItemList.Count > 0 AndAlso Me.m_ParentGroup.ItemList(0).userControlName = Me.userControlName Then
                istFirstItem = True
            End If
            If Me.m_ParentGroup.ItemList.Count > 0 AndAlso Me.m_ParentGroup.ItemList(Me.m_ParentGroup.ItemList.Count - 1).userControlName = Me.userControlName Then
                isLastItem = True
            End If
        Else
            istFirstItem = False
            isLastItem = False
        End If

        g.FillRectangle(p_hintergrund, x1, y1, x2, y2)
    End Sub

    ''' <summary>
    ''' Draws a tab with a rounded top-right corner of radius p_radius. The outline is the top edge,
    ''' a 90° arc starting at 270°, the right edge at x2 - 1 and the bottom edge back to x1 +
    ''' p_radius. A closed copy of it is used for the fill. Active tabs add the left side to the
    ''' outline and use a darker pen; inactive tabs get a darker line one pixel above the bottom.
    ''' </summary>
    Private Sub zeichneItem_Brabelor(ByVal g As Graphics, x1 As Integer, y1 As Integer, x2 As Integer, y2 As Integer, ByVal p_radius As Integer, ByVal p_hintergrund As Brush, Optional p_istActive As Boolean = False)
        Dim isLastItem As Boolean
        Dim istFirstItem As Boolean
        Dim CurvePath As System.Drawing.Drawing2D.GraphicsPath
        Dim fillPath As System.Drawing.Drawing2D.GraphicsPath

        istFirstItem = False
        isLastItem = False
        If Me.m_ParentGroup IsNot Nothing Then
            If Me.m_ParentGroup.ItemList.Count > 0 AndAlso Me.m_ParentGroup.ItemList(0).userControlName = Me.userControlName Then
                istFirstItem = True
            End If
            If Me.m_ParentGroup.ItemList.Count > 0 AndAlso Me.m_ParentGroup.ItemList(Me.m_ParentGroup.ItemList.Count - 1).userControlName = Me.userControlName Then
                isLastItem = True
            End If
        Else
            istFirstItem = False
            isLastItem = False
        End If

        CurvePath = New System.Drawing.Drawing2D.GraphicsPath
        fillPath = New System.Drawing.Drawing2D.GraphicsPath

        ' The fill starts 2 px left of x1; with x1 = 0 and x2 = 120 it covers x from -2 up to 118.
        g.FillRectangle(p_hintergrund, x1 - 2, y1, x2, y2)

        ' obere Kante
        CurvePath.AddLine(x1, y1, x2 - p_radius, y1)
        ' Oben, Punkt rechts oben
        CurvePath.AddArc(x2 - 2 * p_radius, y1, 2 * p_radius, 2 * p_radius, 270, 90)
        ' rechte vertikale Linie
        CurvePath.AddLine(x2 - 1, y1 + p_radius - 2, x2 - 1, y2)
        ' unterer Balken
        CurvePath.AddLine(x2, y2, x1 + p_radius, y2)

        ' Cloning keeps the open outline for drawing. Only the copy gets the closing left edge, so
        ' the fill covers the whole tab, while CurvePath gets that edge only when active.
        fillPath = CType(CurvePath.Clone, System.Drawing.Drawing2D.GraphicsPath)
        fillPath.AddLine(x1, y2, x1, y1)
        If p_istActive Then
            CurvePath.AddLine(x1, y2, x1, y1)
        End If

        g.FillPath(p_hintergrund, fillPath)

        ' The last item in the group skips the short top line over the rounded corner.
        If Not isLastItem Then
            g.DrawLine(New Pen(Color.FromArgb(224, 224, 224)), x2 - p_radius, 0, x2, 0) ' obere linie rechts
        End If

        If p_istActive Then
            g.DrawPath(New Pen(Color.FromArgb(196, 196, 196)), CurvePath)
        Else
            g.DrawPath(New Pen(Color.FromArgb(224, 224, 244)), CurvePath)
        End If

        If Not p_istActive Then
            g.DrawLine(New Pen(Color.FromArgb(196, 196, 196)), x1, y2 - 1, x2, y2 - 1)
        End If
    End Sub

    ' paintmethode für das Brabelor Control
    Private Sub DoPaintBrabelor()
        ' Renders the Brabelor look with brushes built on each call over the whole control.
        ' First-level entries become tabs through zeichneItem_Brabelor, with left-aligned text
        ' shifted by m_offsetLeftText_Brabelor. Second-level entries draw dark-gray text only.
        Const x1 As Integer = 0
        Const y1 As Integer = 0
        Const itemHeight As Integer = 99

        Dim img As Bitmap

        Dim g As Graphics

        Dim sf As StringFormat

        Dim alpha As Single

        Dim aItemRec As Rectangle

        Dim _HeaderColor As Object
        Dim _ItemColor As Object
        Dim _HoverColor As Object
        Dim _HighlightColor As Object


        Try
            aItemRec = New Rectangle(0, 0, Me.Width(), Me.Height())
            ' Both gradient stops share one color, so this brush paints a flat fill; the same
            ' holds for the hover and highlight brushes.
            _HeaderColor = New System.Drawing.Drawing2D.LinearGradientBrush(aItemRec, Color.FromArgb(245, 245, 245), Color.FromArgb(245, 245, 245), System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            aItemRec = New Rectangle(0, 0, Me.Width(), Me.Height())
            _HoverColor = New System.Drawing.Drawing2D.LinearGradientBrush(aItemRec, Color.White, Color.White, System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            aItemRec = New Rectangle(0, 0, Me.Width(), Me.Height())
            ' This is the one brush here whose two colors differ, so the active tab shades
            ' vertically from top to bottom.
            _ItemColor = New System.Drawing.Drawing2D.LinearGradientBrush(aItemRec, Color.FromArgb(253, 228, 161), Color.FromArgb(253, 173, 25), System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            aItemRec = New Rectangle(0, 0, Me.Width(), Me.Height())
            _HighlightColor = New System.Drawing.Drawing2D.LinearGradientBrush(aItemRec, Color.White, Color.White, System.Drawing.Drawing2D.LinearGradientMode.Vertical)

            Me.SuspendLayout()
            Me.SetSize()

            sf = New StringFormat
            sf.Alignment = StringAlignment.Near
            sf.LineAlignment = StringAlignment.Center

            img = New Bitmap(Me.Width, Me.Height)
            g = Graphics.FromImage(img)
            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            alpha = 0
            g.Clear(Me.m_itemBackcolor)

            If Not Me.ItemKey Is Nothing Or String.IsNullOrEmpty(Me.ItemKey) Then
                If Me.IsFirstLever Then
                    If Me.ItemActive Then
                        zeichneItem_Brabelor(g, x1, y1, Me.m_With, Me.Height(), Me.m_radius_Brabelor, CType(_ItemColor, Brush), True)
                        ' The active caption sits 2 px further right than the inactive ones.
                        g.DrawString(Me.getString(), m_Font, Brushes.White, New RectangleF(Me.m_offsetLeftText_Brabelor + 2, 0, Me.Width, Me.Height), sf)
                    Else
                        Select Case Me.m_MouseOut
                            Case True
                                zeichneItem_Brabelor(g, x1, y1, Me.m_With, Me.Height(), Me.m_radius_Brabelor, CType(_HeaderColor, Brush), False)
                                g.DrawString(Me.getString(), m_Font, Me.m_BrushMouseOutForecolor, New RectangleF(Me.m_offsetLeftText_Brabelor, 0, Me.Width, Me.Height), sf)
                            Case False
                                ' The hover tab is passed Height + itemHeight, 99 px more than the
                                ' bitmap, so its bottom edge and bottom line fall outside the
                                ' image.
                                zeichneItem_Brabelor(g, x1, y1, Me.m_With, Me.Height() + itemHeight, Me.m_radius_Brabelor, CType(_HoverColor, Brush), False)
                                g.DrawString(Me.getString(), m_Font, Me.m_BrushMouseOverForecolor, New RectangleF(Me.m_offsetLeftText_Brabelor, 0, Me.Width, Me.Height), sf)
                        End Select
                    End If
                Else
                    If Me.ItemActive Then
                        g.DrawString(Me.getString(), m_Font, New SolidBrush(Color.DarkGray), New RectangleF(Me.m_offsetLeftText_Brabelor, 0, Me.Width, Me.Height + 2), sf)
                    Else
                        Select Case Me.m_MouseOut
                            Case True
                                g.DrawString(Me.getString(), m_Font, New SolidBrush(Color.DarkGray), New RectangleF(Me.m_offsetLeftText_Brabelor, 0, Me.Width, Me.Height), sf)
                            Case False
                                g.DrawString(Me.getString(), m_Font, New SolidBrush(Color.DarkGray), New RectangleF(Me.m_offsetLeftText_Brabelor, 0, Me.Width, Me.Height), sf)
                        End Select
                    End If
                End If
            End If

            g.Dispose()
            Dim altesBild As Image = Me.BackgroundImage
            Me.BackgroundImage = img
            If altesBild IsNot Nothing Then altesBild.Dispose()
            Me.ResumeLayout(False)
            Me.PerformLayout()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Corner radius passed to zeichneItem_Brabelor for first-level tabs.
    ''' </summary>
    Dim m_radius_Brabelor As Integer

    ' die Differenz des Divs zum Text
    Dim m_offsetLeftText_Brabelor As Integer


    ''' <summary>
    ''' Renders the Zenlalio look with solid brushes. Each band is 26 px tall from y = -1, so rows 0
    ''' through 24 are covered whatever the Height, and text is centred in the top 24 px.
    ''' First-level entries pick the item color when active, the selected color on hover and the
    ''' header color otherwise. Second-level entries use BackColor when idle and a hover band moved
    ''' down 2 px.
    ''' </summary>
    Private Sub DoPaintZenlalio()
        Dim _selectedColor, _itemColor, _headerColor, _ItemBorderColor As Object


        Dim img As Bitmap

        Dim g As Graphics

        Dim sf As StringFormat

        Dim alpha As Single

        Try
            _headerColor = New System.Drawing.SolidBrush(Color.FromArgb(204, 204, 204))
            _selectedColor = New System.Drawing.SolidBrush(Color.FromArgb(255, 228, 153)) ' eine Nuance heller
            _itemColor = New System.Drawing.SolidBrush(Color.FromArgb(249, 178, 0))
            _ItemBorderColor = New System.Drawing.SolidBrush(Color.FromArgb(204, 204, 204))

            ' The zero margin is set again on every paint, so a margin assigned elsewhere is reset
            ' at the next repaint.
            Me.Margin = New System.Windows.Forms.Padding(0)
            Me.SuspendLayout()
            Me.SetSize()

            sf = New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            img = New Bitmap(Me.Width, Me.Height)
            g = Graphics.FromImage(img)

            g.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.HighQuality
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
            alpha = 0
            g.Clear(Me.m_itemBackcolor)

            If Not Me.ItemKey Is Nothing Or String.IsNullOrEmpty(Me.ItemKey) Then
                If Me.IsFirstLever Then
                    If Me.ItemActive Then
                        ' aktives Item mit Highlight
                        g.FillRectangle(_itemColor, -1, -1, Me.Width + 2, 26)
                        g.DrawString(Me.getString(), m_Font, System.Drawing.Brushes.Black, New RectangleF(0, 0, Me.Width, 24), sf)
                    Else
                        Select Case Me.m_MouseOut
                            Case True
                                g.FillRectangle(_headerColor, -1, -1, Me.Width + 2, 26)
                                g.DrawString(Me.getString(), m_Font, New SolidBrush(Color.FromArgb(0, 0, 0)), New RectangleF(0, 0, Me.Width, 24), sf)
                            Case False
                                g.FillRectangle(_selectedColor, -1, -1, Me.Width + 2, 26)
                                g.DrawString(Me.getString(), m_Font, New SolidBrush(Color.FromArgb(0, 0, 0)), New RectangleF(0, 0, Me.Width, 24), sf)
                        End Select
                    End If
                Else
                    Select Case Me.m_MouseOut
                        Case True
                            g.FillRectangle(New SolidBrush(Me.BackColor), -1, -1, Me.Width + 2, 26)
                            g.DrawString(Me.getString(), m_Font, New SolidBrush(Color.FromArgb(0, 0, 0)), New RectangleF(0, 0, Me.Width, 24), sf)
                        Case False
                            g.FillRectangle(_selectedColor, 0, 2, Me.Width + 2, 26)
                            g.DrawString(Me.getString(), m_Font, New SolidBrush(Color.FromArgb(0, 0, 0)), New RectangleF(0, 0, Me.Width, 24), sf)
                    End Select
                End If
            End If

            g.Dispose()
            Dim altesBild As Image = Me.BackgroundImage
            Me.BackgroundImage = img
            If altesBild IsNot Nothing Then altesBild.Dispose()
            Me.ResumeLayout(False)
            Me.PerformLayout()
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns the caption, or an empty string when the entry would overflow: it adds the entry's
    ''' X, its Width and its grandparent's X, then compares the sum with the fourth ancestor's
    ''' width. For example, X 300, Width 120 and grandparent X 200 give 620, so a 600 px wide fourth
    ''' ancestor gets no text. The check runs only when all four ancestors exist.
    ''' </summary>
    Private Function getString() As String
        Dim position As Point

        If Me.Parent IsNot Nothing AndAlso Me.Parent.Parent IsNot Nothing AndAlso Me.Parent.Parent.Parent IsNot Nothing AndAlso Me.Parent.Parent.Parent.Parent IsNot Nothing Then
            position = Me.Location
            If position.X + Me.Width + Me.Parent.Parent.Location.X > Me.Parent.Parent.Parent.Parent.Width Then
                Return ""
            End If
        End If
        Return Global.PVscout.Sprache.Sprache.getText(Me.ItemKey)
    End Function


    ' das ist die SetColors-Methode, die die Farben holt
    Private Sub setColors()
        ' The palette depends on the level and the design switch. First-level entries use the
        ' header title colors over the tab card sub-background, and second-level entries use the
        ' default fore and back colors. The highlight brush is a two-stop gradient with the same
        ' color at both ends, sized m_With by Height at call time.
        If Me.IsFirstLever Then
            If ModStyleVerwaltung.PVscout20Design() Then
                Me.m_BrushAktivForecolor = New SolidBrush(Style.Color.Allgemein.getHeaderTitelForecolor())
                Me.m_BrushMouseOutForecolor = New SolidBrush(Style.Color.Allgemein.getHeaderAktiveTitelForecolor())
                Me.m_BrushMouseOverForecolor = New SolidBrush(Style.Color.Allgemein.getHeaderTitelForecolor())
            Else
                Me.m_BrushAktivForecolor = New SolidBrush(Style.Color.Allgemein.getHeaderTitelForecolor())
                Me.m_BrushMouseOutForecolor = New SolidBrush(Style.Color.Allgemein.getHeaderTitelForecolor())
                Me.m_BrushMouseOverForecolor = New SolidBrush(Style.Color.Allgemein.getHeaderTitelForecolor())
            End If
            Me.m_BrushDefaultBackcolor = New SolidBrush(Style.Color.Allgemein.getRegKartenSubBackColor())
            Me.m_BrushAktivBackColor = New SolidBrush(Style.Color.Allgemein.getRegKartenSubBackColor())
            Me.m_PenAktiveBorderColor = New Pen(Style.Color.Allgemein.getRegKartenSubBackColor())
            Me.m_brushHighlightBackcolor = New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Me.m_With, Me.Height), Style.Color.Allgemein.getRegKartenSubBackColor(), Style.Color.Allgemein.getRegKartenSubBackColor(), System.Drawing.Drawing2D.LinearGradientMode.Vertical)
            ' Assigned last, so this fixed RGB color replaces the style value set a few lines
            ' above for the default background brush.
            Me.m_BrushDefaultBackcolor = New SolidBrush(Color.FromArgb(39, 58, 137))
        Else
            If ModStyleVerwaltung.PVscout20Design() Then
                Me.m_BrushAktivForecolor = New SolidBrush(Style.Color.Allgemein.getDefaultForeColor())
                Me.m_BrushMouseOutForecolor = New SolidBrush(Style.Color.Allgemein.getSecondDefaultForeColor())
                Me.m_BrushMouseOverForecolor = New SolidBrush(Style.Color.Allgemein.getDefaultForeColor())
            Else
                Me.m_BrushAktivForecolor = New SolidBrush(Style.Color.Allgemein.getSecondDefaultForeColor())
                Me.m_BrushMouseOutForecolor = New SolidBrush(Style.Color.Allgemein.getSecondDefaultForeColor())
                Me.m_BrushMouseOverForecolor = New SolidBrush(Style.Color.Allgemein.getSecondDefaultForeColor())
            End If
            Me.m_BrushDefaultBackcolor = New SolidBrush(Style.Color.Allgemein.getDefaultBackColor())
            Me.m_BrushAktivBackColor = New SolidBrush(Style.Color.Allgemein.getDefaultBackColor())
            Me.m_PenAktiveBorderColor = New Pen(Style.Color.Allgemein.getDefaultBackColor())
            Me.m_brushHighlightBackcolor = New System.Drawing.Drawing2D.LinearGradientBrush(New Rectangle(0, 0, Me.m_With, Me.Height), Style.Color.Allgemein.getDefaultBackColor(), Style.Color.Allgemein.getDefaultBackColor(), System.Drawing.Drawing2D.LinearGradientMode.Vertical)
        End If
    End Sub


    ''' <summary>
    ''' Does nothing when the step names no screen (userControlName, as UserSubNavItem_Click asks; a
    ''' caption key may be empty). ParentForm must be a FrmMain, because the
    ''' container and wizard calls go through it.
    ''' </summary>
    Public Sub SetActive()
        Dim subCon As Control
        Dim neuForm As Form
        Dim stoersegmentHoehe, stoersegmentTraufe, stoersegmentFirsthoehe, stoersegmentAufstaenderung As Decimal
        Dim _UserControlName As String

        ' An empty userControlName leaves the whole method without effect, whatever the entry's
        ' caption key holds.
        If Not String.IsNullOrEmpty(Me.userControlName) Then

            'removes all usercontrols
            For Each subCon In New System.Collections.ArrayList(TryCast(Me.ParentForm, FrmMain).navUserHelpFrameUserContainer.Controls)
                If TypeOf subCon Is UserControl Then
                    If TypeOf subCon Is UserSubNavHistory Then
                    ElseIf TypeOf subCon Is Galnelio.Controls.StatusMonitor.UserControl Then
                    Else
                        TryCast(Me.ParentForm, FrmMain).navUserHelpFrameUserContainer.Controls.Remove(subCon)
                        subCon.Dispose()
                        subCon = Nothing
                    End If
                End If
            Next

            ' A first-level entry updates its group, shows its children and switches the main
            ' container to its own screen. A second-level entry instead opens a modal form.
            If Me.IsFirstLever Then
                Me.m_ParentGroup.DoUpdate()
                ' Each child repaints here, because the shadowed Visible setter runs a DoPaint
                ' before a visibility change.
                Me.EnableChildrenItems()
                TryCast(Me.ParentForm, FrmMain).navUserMainFrameUserContainer.setAktive(Me.userControlName, Me.ItemKey)
            Else
                Try
                    neuForm = Nothing
                    ' The namespace prefix is stripped before Type.GetType resolves the rest;
                    ' "Galnelio.Controls.FrmAuswahlModul" becomes "FrmAuswahlModul". If no type
                    ' resolves, CreateInstance throws and the outer Catch ends the step without
                    ' advancing the wizard.
                    _UserControlName = userControlName.Replace("Galnelio.Controls.", "")
                    If _UserControlName = "FrmStoerobjekt" Then
                        ' The four Decimal locals are passed to FrmStoerobjekt_HauptdachWerteHolen
                        ' and then, in the same order, to the form constructor along with the
                        ' parent form and Nothing.
                        Call FrmStoerobjekt_HauptdachWerteHolen(stoersegmentTraufe, stoersegmentFirsthoehe, stoersegmentAufstaenderung, stoersegmentHoehe)
                        neuForm = Activator.CreateInstance(Type.GetType(_UserControlName), Me.ParentForm, stoersegmentTraufe, stoersegmentFirsthoehe, stoersegmentAufstaenderung, stoersegmentHoehe, Nothing)
                    ElseIf _UserControlName = "FrmAuswahlModul" Then
                        neuForm = Activator.CreateInstance(Type.GetType(_UserControlName), Me.ParentForm, False)
                    Else
                        neuForm = Activator.CreateInstance(Type.GetType(_UserControlName), Me.ParentForm)
                    End If

                    ' The handlers are attached before ShowDialog and removed after it returns, so
                    ' they exist only while the modal form is open.
                    addHandlerToWindowsForm(neuForm)
                    neuForm.ShowDialog()
                    removeHandlerToWindowsForm(neuForm)

                    Try
                        ' A failure to detach the owned form is only written to the console and
                        ' does not stop the wizard step.
                        DirectCast(Me.ParentForm, FrmMain).RemoveOwnedForm(neuForm)
                    Catch ex As Exception
                        Console.WriteLine(ex.TargetSite.ToString & vbCrLf & ex.Message & vbCrLf & ex.StackTrace)
                    End Try
                    ' Runs after the dialog closes and receives the full userControlName, not the
                    ' stripped type name.
                    TryCast(Me.ParentForm, FrmMain).setNextWizardIndex(userControlName)

                Catch ex As Exception

                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Height is m_OffsetTop + m_OffsetTextTop plus the wrapped text height at Width -
    ''' m_OffsetLeft, and at least one font line. With offsets 4 and 2 and a caption wrapping to two
    ''' 15 px lines, CInt gives 36. The full caption is measured, even when getString later hides
    ''' it.
    ''' </summary>
    Private Sub SetSize()
        Dim ganzeHoehe As Single
        Dim differenz As System.Drawing.SizeF

        ' Width is set first so that the measuring width below uses the new value.
        Me.Width = Me.m_With
        ' Höhe berechnen
        differenz = Me.CreateGraphics().MeasureString(Global.PVscout.Sprache.Sprache.getText(Me.ItemKey), Me.m_Font, Me.Width - Me.m_OffsetLeft)
        ' Ohne Text (verborgene Beschriftung) bleibt der Schritt eine Zeile hoch und damit anklickbar.
        ganzeHoehe = Math.Max(differenz.Height, Me.m_Font.GetHeight())
        Me.Height = CInt(Me.m_OffsetTop + Me.m_OffsetTextTop + ganzeHoehe)
    End Sub

    ''' <summary>
    ''' Walks the children in order, setting ItemActive True on each child with a matching
    ''' userControlName and False on the rest. With children A, B and C and name "B", A is
    ''' deactivated, then B opens its screen or dialog, then C is deactivated. If several children
    ''' share the name, each is activated in turn.
    ''' </summary>
    Public Sub SetActive(ByVal p_userControlName As String)
        Dim i As Integer
        For i = 0 To Me.UserSubNavItems.Count - 1
            If Me.UserSubNavItems.Item(i).userControlName = p_userControlName Then
                Me.UserSubNavItems.Item(i).ItemActive = True
            Else
                Me.UserSubNavItems.Item(i).ItemActive = False
            End If
        Next
    End Sub

    Public Sub DeaktiveChildrenItems()
        ' Clears the active flag before hiding each child; hiding goes through the shadowed
        ' Visible setter, which repaints first.
        For i As Integer = 0 To Me.UserSubNavItems.Count() - 1
            Me.UserSubNavItems.Item(i).ItemActive = False
            Me.UserSubNavItems.Item(i).Visible = False
        Next
    End Sub

    ' enable all subitems
    Public Sub EnableChildrenItems()
        ' Only shows the children; their active flags stay as they were.
        For i As Integer = 0 To Me.UserSubNavItems.Count() - 1
            Me.UserSubNavItems.Item(i).Visible = True
        Next
    End Sub

    ''' <summary>
    ''' Shadows the base property, so only calls through a UserSubNavItem-typed reference reach this
    ''' setter. It repaints before the change and does nothing when the value is unchanged.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            If Not Value = MyBase.Visible Then
                Me.DoPaint()
                MyBase.Visible = Value
            End If
        End Set
    End Property

    Private Sub UserSubNavItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        ' prüft, ob das aktuelle Control verlassen werden darf
        If Not TryCast(Me.ParentForm, FrmMain).isCurrentControlAllowToNavigate(Me.IsFirstLever = 0) Then
            Return
        End If

        If String.IsNullOrEmpty(userControlName) Then
            Return
        End If

        ' A first-level click is ignored while the entry is already active. Second-level clicks
        ' always go to the parent item, so clicking an active step opens it again.
        If Me.IsFirstLever Then
            If Not Me.ItemActive Then
                Try
                    Me.m_ParentGroup.SetActive(userControlName)

                Catch ex As Exception
                End Try
            End If
        Else
            Try
                Me.m_ParentItem.SetActive(userControlName)

            Catch ex As Exception

            End Try
        End If
    End Sub

    Private Sub UserSubNavItem_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.MouseEnter
        ' The hover state is set before repainting, so the renderers draw the mouse-over variant;
        ' MouseLeave does the reverse.
        Me.m_MouseOut = False
        Me.DoPaint()
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub UserSubNavItem_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        Me.m_MouseOut = True
        Me.DoPaint()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Public repaint hook; it has the same effect as the mouse and visibility repaints.
    ''' </summary>
    Public Sub doUpdate()
        Me.DoPaint()
    End Sub

    Private Sub UserSubNavItem_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub


    ''' <summary>Ob der Eintrag gewählt ist, wie ItemActive.</summary>
    Public Property Selected As Boolean
        Get
            Return Me.ItemActive
        End Get
        Set(ByVal value As Boolean)
            ' Setting Selected to True therefore also runs SetActive and can open a modal form,
            ' just as ItemActive does.
            Me.ItemActive = value
        End Set
    End Property

End Class
End Namespace
