' Item is the abstract base for elements placed on a roof drawing. It holds their geometry in
' centimetres, selection state, image and context menu, and re-raises mouse and double-click input
' that a host passes in through the Raise* methods. Derived classes supply menu building, scaling,
' image refresh and selection-driven menu changes. The Selected setter drives a fixed chain:
' updateImage, then setContextMenuBySelctionChanged, then SelectionChanged, then a span check on
' the owning RoofElemente for rails and rafter points. Equality and hashing rest on runtime type
' and ID, and the IShady members derive anticlockwise corners from the clockwise ones that
' subclasses override.
Imports System.Windows.Forms
Imports System.Drawing
Imports Galnelio.Verschattung



Namespace Controls
''' <summary>
''' Item inherits only from Object, so it is not a WinForms control; all input reaches it through
''' the Raise* methods below.
''' </summary>
Public MustInherit Class Item
    Implements IShady


#Region "Event Declarations"
    ''' <summary>
    ''' These events can only be raised inside Item, so derived classes use reisedasevent or the
    ''' Raise* methods to fire them.
    ''' </summary>
    Public Shadows Event SelectionChanged(ByVal p_sender As Object, ByVal p_value As Boolean)
    Public Shadows Event DoubleClick(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    Public Shadows Event MouseEnter(ByVal p_sender As Object, ByVal p_e As EventArgs)
    Public Shadows Event MouseLeave(ByVal p_sender As Object, ByVal p_e As EventArgs)
    Public Shadows Event MouseMove(ByVal p_sender As Object, ByVal p_e As System.Windows.Forms.MouseEventArgs)
    Public Shadows Event MouseUp(ByVal p_sender As Object, ByVal p_e As System.Windows.Forms.MouseEventArgs)
    Public Shadows Event SizeChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)
#End Region

#Region "MustOverride Prozedures"
    Public MustOverride Sub buildContextMenu()
    Public MustOverride Sub scaleObject(ByVal factorX As Single, ByVal factorY As Single, ByVal offsetx As Single, ByVal offsetY As Single)
    Public MustOverride Sub setContextMenuBySelctionChanged()
    Public MustOverride Sub updateImage()
#End Region

#Region "Declarations"
    ' Link Pointer to MotherUserControl
    Public parentRoofElemente As RoofElemente

    ' Public
    Public Declare Auto Function GetAsyncKeyState Lib "user32.dll" (ByVal nVirtKey As Keys) As Boolean

    ' Private
    Dim m_contextMenu As ContextMenu
    ''' <summary>
    ''' MoveCoordinateItem_Click adds this as an offset to Location; this class never writes it, so
    ''' here it keeps its default (0,0).
    ''' </summary>
    Shadows m_MousePosition As Point

    ' Protected
    Protected m_Selected As Boolean

#End Region

#Region "Attributes"
    Private m_ID As Integer
    Private m_Location_cm As Point
    Private m_Size_cm As SizeF
    Private m_Name As String
    Private m_Image As Image
    Private m_Visible As Boolean
    Private m_Enabled As Boolean
    Private m_Region As Region
    Private m_Ausrichtung_Grad As Integer
    Private m_FormDesDachausschnittes As enumFormenStoerobjekt
#End Region

#Region "Properties"

    ''' <summary>
    ''' Without a parent, a fresh empty menu is returned on each call and never stored. In
    ''' string-wiring mode the parent's menu is used instead of the item's own. Otherwise the menu
    ''' is built lazily when missing or empty. Because the field is private, buildContextMenu has to
    ''' store its result through this property's setter for the getter to return it.
    ''' </summary>
    Public Property ContextMenu As ContextMenu
        Get
            If parentRoofElemente Is Nothing Then
                Return New ContextMenu()
            End If

            If parentRoofElemente.istDachzeichnungStrangverschaltung() Then

                Return parentRoofElemente.getContextMenu()


            ElseIf m_contextMenu Is Nothing Then
                buildContextMenu()
            Else

                If m_contextMenu.MenuItems.Count = 0 Then
                    buildContextMenu()
                End If
            End If
            Return m_contextMenu
        End Get
        Set(ByVal value As ContextMenu)
            m_contextMenu = value

        End Set
    End Property
    Public Property ID() As Integer
        Get
            Return m_ID

        End Get
        Set(ByVal value As Integer)
            m_ID = value
        End Set
    End Property
    ''' <summary>
    ''' The order matters because updateImage and the menu update run before listeners see
    ''' SelectionChanged. For RafterPoint and Rail, parentRoofElemente and its parentRoof must be
    ''' set, or the Gestellsystem lookup fails.
    ''' </summary>
    Public Overridable Property Selected() As Boolean
        Get
            Return m_Selected
        End Get
        Set(ByVal value As Boolean)

            m_Selected = value

            updateImage()

            Me.setContextMenuBySelctionChanged()

            RaiseEvent SelectionChanged(Me, m_Selected)

            ' Only rails and rafter points affect spans, so other item types skip the span check.
            If TypeOf Me Is RafterPoint OrElse TypeOf Me Is Rail Then

                If Not (parentRoofElemente.parentRoof.DatenZeichnung.Gestellsystem Is Nothing) Then

                    'Spannweitencheck
                    parentRoofElemente.spannWeitenPruefen()

                Else

                    ' Without a Gestellsystem the span check is skipped. The image and the
                    ' SelectionChanged event have already gone out with the assigned value.
                    m_Selected = value

                    setContextMenuBySelctionChanged()

                End If

            End If
        End Set
    End Property
    ''' <summary>
    ''' The location is in centimetres and is stored as given; Left and Top read it back unchanged.
    ''' </summary>
    Public Property Location() As Point
        Get
            Return m_Location_cm
        End Get
        Set(ByVal value As Point)

            m_Location_cm = value

        End Set
    End Property
    Public ReadOnly Property Left() As Integer
        Get
            Return m_Location_cm.X
        End Get
    End Property
    ''' <summary>
    ''' Right and Bottom add the fractional size and round with CInt, which rounds halves to even:
    ''' X=10 with Width=2.5 gives 12.5, which becomes 12, while Width=3.5 gives 13.5, which becomes
    ''' 14.
    ''' </summary>
    ReadOnly Property Right() As Integer
        Get
            Return CInt(m_Location_cm.X + m_Size_cm.Width)
        End Get
    End Property
    ReadOnly Property Top() As Integer
        Get
            Return m_Location_cm.Y
        End Get
    End Property
    ReadOnly Property Bottom() As Integer
        Get
            Return CInt(m_Location_cm.Y + m_Size_cm.Height)
        End Get
    End Property
    Public Property Size_cm() As SizeF
        Get
            Return m_Size_cm
        End Get
        Set(ByVal value As SizeF)

            m_Size_cm = value


        End Set
    End Property
    ''' <summary>
    ''' Width and Height round the SizeF the same way, so they can differ from Right minus Left by
    ''' one.
    ''' </summary>
    ReadOnly Property Width() As Integer
        Get
            Return CInt(m_Size_cm.Width)
        End Get
    End Property
    ReadOnly Property Height() As Integer
        Get
            Return CInt(m_Size_cm.Height)
        End Get
    End Property
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal value As String)
            m_Name = value
        End Set
    End Property
    Public Property Visible() As Boolean
        Get
            Return m_Visible
        End Get
        Set(ByVal value As Boolean)
            m_Visible = value
        End Set
    End Property
    Public Property Enabled() As Boolean
        Get
            Return m_Enabled
        End Get
        Set(ByVal value As Boolean)
            m_Enabled = value
        End Set
    End Property
    Public Property Region() As System.Drawing.Region
        Get
            Return m_Region
        End Get
        Set(ByVal value As System.Drawing.Region)
            m_Region = value
        End Set
    End Property
    Public Property Ausrichtung_Grad() As Integer
        Get
            Return m_Ausrichtung_Grad
        End Get
        Set(ByVal value As Integer)
            m_Ausrichtung_Grad = value
        End Set
    End Property
    Public Property FormDesDachausschnittes() As enumFormenStoerobjekt
        Get
            Return m_FormDesDachausschnittes
        End Get
        Set(ByVal value As enumFormenStoerobjekt)
            m_FormDesDachausschnittes = value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Each menu handler catches every exception and shows its message, so a failure in the parent
    ''' does not leave the click handler.
    ''' </summary>
    Private Sub ShowCoordinateItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            ' Exceptions are caught and shown so that a menu click never escapes into the UI.
            parentRoofElemente.StartMessen(Nothing, Nothing)
        Catch ex As Exception
            Dim myEx As Exception = ex
            MessageBox.Show(myEx.Message)
        End Try


    End Sub
    Private Sub HideCoordinateItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            parentRoofElemente.StopMessen(Nothing, Nothing)
        Catch ex As Exception
            Dim myEx As Exception = ex
            MessageBox.Show(myEx.Message)
        End Try

    End Sub
    ''' <summary>
    ''' The target is the item's location plus the mouse offset, shifted 50 to the left. With
    ''' Location (200,100) and offset (0,0), the parent receives (150,100).
    ''' </summary>
    Public Overridable Sub MoveCoordinateItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            parentRoofElemente.MoveCoordinateTo(New Point(Location.X + m_MousePosition.X - 50, Location.Y + m_MousePosition.Y))
        Catch ex As Exception
            Dim myEx As Exception = ex
            MessageBox.Show(myEx.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Equals uses the shared overload, and GetHashCode returns ID, so items that compare equal
    ''' always hash alike.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        Return Equals(Me, CObj(obj))

    End Function

    Public Overrides Function GetHashCode() As Integer

        Return m_ID
    End Function

    ''' <summary>
    ''' Both null gives True and one null gives False. Different runtime types are never equal. Two
    ''' non-Item objects of the same type count as equal. Items compare by ID: two Rail objects with
    ''' ID 5 are equal, but a Rail and a RafterPoint with ID 5 are not.
    ''' </summary>
    Overloads Shared Function Equals(ByVal p1 As Object, ByVal p2 As Object) As Boolean

        If p1 Is Nothing Then

            If p2 Is Nothing Then
                Return True

            End If

            Return False

        ElseIf p2 Is Nothing Then

            Return False

        End If


        If p1.GetType IsNot p2.GetType Then

            Return False


        End If

        If Not TypeOf p1 Is Item Then

            Return True

        End If

        Dim myItem1 As Item = CType(p1, Item), myItem2 As Item = CType(p2, Item)

        If myItem1.ID <> myItem2.ID Then

            Return False

        End If

        Return True

    End Function

    ''' <summary>
    ''' This still goes through the Selected setter, so the image is refreshed.
    ''' setContextMenuBySelctionChanged then runs again and SelectionChanged is raised a second time
    ''' with the same value.
    ''' </summary>
    Public Overridable Sub SelectWithOutUpdate(ByVal p_Selected As Boolean)

        Me.Selected = p_Selected
        setContextMenuBySelctionChanged()
        reisedasevent(Me, m_Selected)
    End Sub

    ''' <summary>
    ''' The item argument is ignored and Me is always the sender. This method lets subclasses fire
    ''' SelectionChanged, which VB allows only from the declaring class.
    ''' </summary>
    Protected Sub reisedasevent(ByVal item As Item, ByVal m_Selected As Boolean)

        RaiseEvent SelectionChanged(Me, m_Selected)

    End Sub
    ''' <summary>
    ''' The method needs parentRoofElemente to be set. In string-wiring mode nothing is added,
    ''' because the ContextMenu getter then hands out the parent's menu.
    ''' </summary>
    Public Sub addCommonContextMenuItems(ByVal p_ContextMenu As ContextMenu)

        'Verschaltung
        If p_ContextMenu Is Nothing Then
            Exit Sub
        End If

        If parentRoofElemente.istDachzeichnungStrangverschaltung() Then
            Exit Sub
        End If


        ' One parent entry holds the show and hide coordinate sub-items, and the parent entry is
        ' appended to the given menu only after both are wired.
        Dim myMenuItem As New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        myMenuItem.Name = ""
        myMenuItem.TextKey = ""

        Dim myMenuItem_ShowCoordinate As New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        myMenuItem_ShowCoordinate.Name = ""
        myMenuItem_ShowCoordinate.TextKey = ""
        myMenuItem.MenuItems.Add(myMenuItem_ShowCoordinate)
        myMenuItem_ShowCoordinate.Visible = True
        AddHandler myMenuItem_ShowCoordinate.Click, AddressOf ShowCoordinateItem_Click

        Dim myMenuItem_HideCoordinate As New Galnelio.Zeichnung.Controls.Menue.MenuItem()
        myMenuItem_HideCoordinate.Name = ""
        myMenuItem_HideCoordinate.TextKey = ""
        myMenuItem.MenuItems.Add(myMenuItem_HideCoordinate)
        myMenuItem_HideCoordinate.Visible = True
        AddHandler myMenuItem_HideCoordinate.Click, AddressOf HideCoordinateItem_Click

        p_ContextMenu.MenuItems.Add(myMenuItem)


    End Sub

    ''' <summary>
    ''' Tooltips are owned by the parent, so this needs parentRoofElemente; the default empty text
    ''' is passed through as is.
    ''' </summary>
    Public Sub setToolTipText(Optional ByVal p_ToolTipText As String = "")

        parentRoofElemente.setToolTipText(p_ToolTipText)

    End Sub

    ''' <summary>
    ''' The image is stored and returned exactly as set; updateImage in derived classes is what
    ''' refreshes it.
    ''' </summary>
    Public Function getImage() As System.Drawing.Image

        Return m_Image

    End Function
    Public Sub setImage(ByVal p_img As System.Drawing.Image)

        Me.m_Image = p_img

    End Sub

    ''' <summary>
    ''' Löst das Ereignis DoubleClick aus
    ''' </summary>
    Public Sub RaiseDoubleClick()

        ' Unlike the other Raise* methods, this one passes Nothing as both sender and args. The
        ' parent is refreshed afterwards only when it exists.
        RaiseEvent DoubleClick(Nothing, Nothing)

        If Not (parentRoofElemente Is Nothing) Then
            parentRoofElemente.UpdateRoofElemente()

        End If

    End Sub
    ''' <summary>
    ''' A host forwards mouse input here, and the item re-raises it with itself as sender.
    ''' </summary>
    Public Sub RaiseMouseUp(ByVal e As MouseEventArgs)

        RaiseEvent MouseUp(Me, e)

    End Sub

    Public Sub RaiseMouseEnter(ByVal e As EventArgs)

        RaiseEvent MouseEnter(Me, e)

    End Sub

    Public Sub RaiseMouseLeave(ByVal e As EventArgs)

        RaiseEvent MouseLeave(Me, e)

    End Sub


    Public Sub RaiseMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        RaiseEvent MouseDown(Me, e)

    End Sub

    Public Sub RaiseMouseMove(ByVal e As System.Windows.Forms.MouseEventArgs)

        RaiseEvent MouseMove(Me, e)

    End Sub


#End Region

#Region "Verschattung.IShady Members"
    ''' <summary>
    ''' Keeps the first corner and reverses the rest of the clockwise corners.
    ''' </summary>
    Public Overridable Function getPoints3DAnticlockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As Point3D() Implements IShady.getPoints3DAnticlockwise_m
        ' The result is corner 0 followed by the other corners in reverse order. For clockwise
        ' A,B,C,D the loop reads indices 0,3,2,1 and returns A,D,C,B. Nothing propagates as
        ' Nothing, and an empty array gives an empty array.
        Dim points_m() As Point3D = Me.getPoints3DClockwise_m(p_HauptDachFirstHoehe_m, p_HauptDachBreite_m, p_HauptDachTiefe_m, p_Neigung_bogenmass)
        If points_m Is Nothing Then Return Nothing
        Dim anticlockwise_m As New List(Of Point3D)
        For intI As Integer = 0 To points_m.Length - 1
            anticlockwise_m.Add(points_m(If(intI = 0, 0, points_m.Length - intI)))
        Next
        Return anticlockwise_m.ToArray
    End Function

    ''' <summary>
    ''' The base item has no 3D shape.
    ''' </summary>
    Public Overridable Function getPoints3DClockwise_m(ByVal p_HauptDachFirstHoehe_m As Double, ByVal p_HauptDachBreite_m As Double, ByVal p_HauptDachTiefe_m As Double, ByVal p_Neigung_bogenmass As Double) As Point3D() Implements IShady.getPoints3DClockwise_m
        ' The base item has no geometry, so getPoints3DAnticlockwise_m also yields Nothing unless
        ' a subclass overrides this method.
        Return Nothing
    End Function

    Public Overridable Function getShadyID() As String Implements IShady.getShadyID
        ' The shading ID is derived from ID alone, so items with equal IDs get the same shading
        ' ID.
        Return Galnelio.Zeichnung.Verschattung.ModVerschattung.getShadyIDDisturbObject(Me.ID)
    End Function

    ''' <summary>
    ''' The base item adds no extra shading objects.
    ''' </summary>
    Public Overridable Function getFurtherShadyObjects() As IShady() Implements IShady.getFurtherShadyObjects
        Return Nothing
    End Function
#End Region

End Class
End Namespace
