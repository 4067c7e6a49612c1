Namespace Galnelio.Dachzeichnung
Partial Public Class Rail
    Inherits PVObject

    Private m_Size As SizeF
    Public positionInCM As PointF
    Public modulfeldIDList As List(Of Integer)
    Public parentRafter As Rafter
    Public rafterID As Integer
    Public parentRoofbeam As Roofbeam
    Public roofbeamID As Integer

    'This function is used when automatically creating Rail in a slope
    Public Sub New(ByVal pt As PointF, ByVal factor As Single, ByRef rafter As Rafter, ByVal s As SizeF, ByVal feldIDList As List(Of Integer))
        Me.New()
        ' The parent must be set first: the Location calculation and the RailSize setter both read
        ' from parentRoofElemente.
        parentRoofElemente = rafter.parentRoofElemente
        parentRafter = rafter
        rafterID = rafter.ID

        'Erzeugung des Punktes anhand unseres Array-Indexes
        Me.Location = New Point(pt.X * factor, pt.Y * factor + parentRoofElemente.RoofpointSize_cm / 2 + parentRoofElemente.OffsetYTemp_cm)

        'Save the point in locaton in cm
        Me.positionInCM = New PointF(pt.X, pt.Y)
        ' The setter scales with GetFactor(), but the Size assignment below overrides it, so the
        ' constructor's factor decides the pixel size.
        Me.RailSize = s
        ' The list is kept by reference, so later changes by the caller also show up here.
        Me.modulfeldIDList = feldIDList
        Me.Size = New Size(s.Width * factor, s.Height * factor)
        Me.Selected = False
    End Sub

    ''' <summary>
    ''' This function is used when automatically creating Rail in a floor
    ''' </summary>
    Public Sub New(ByVal pt As PointF, ByVal factor As Single, ByRef pfetten As Roofbeam, ByVal s As SizeF, ByVal feldIDList As List(Of Integer))
        Me.New()
        parentRoofElemente = pfetten.parentRoofElemente
        parentRoofbeam = pfetten
        roofbeamID = pfetten.ID

        'Erzeugung des Punktes anhand unseres Array-Indexes
        Me.Location = New Point(pt.X * factor + parentRoofElemente.RoofpointSize_cm / 2 + parentRoofElemente.OffsetXTemp_cm, pt.Y * factor)

        'Save the point in locaton in cm
        Me.positionInCM = New PointF(pt.X, pt.Y)
        Me.RailSize = s
        Me.modulfeldIDList = New List(Of Integer)
        Me.modulfeldIDList = feldIDList
        Me.Size = New Size(s.Width * factor, s.Height * factor)
        Me.Selected = False
    End Sub

    ''' <summary>
    ''' This function is used when automatically creating Rail in a floor
    ''' </summary>
    Public Sub New(ByVal pt As PointF, ByVal factor As Single, ByRef roofElement As RoofElemente, ByVal s As SizeF, ByVal feldIDList As List(Of Integer))
        Me.New()
        parentRoofElemente = roofElement
        parentRafter = Nothing
        ' -1 means this rail sits on no rafter.
        rafterID = -1

        'Erzeugung des Punktes anhand unseres Array-Indexes
        Me.Location = New Point(pt.X * factor + parentRoofElemente.RoofpointSize_cm / 2 + parentRoofElemente.OffsetXTemp_cm, pt.Y * factor + parentRoofElemente.RoofpointSize_cm / 2 + parentRoofElemente.OffsetYTemp_cm)
        'Save the point in locaton in cm
        Me.positionInCM = New PointF(pt.X, pt.Y)
        Me.RailSize = s
        Me.modulfeldIDList = feldIDList
        Me.Size = New Size(s.Width * factor, s.Height * factor)
        Me.Selected = True
    End Sub

    Protected Sub InitializeComponent()

    End Sub

    Public Property RailSize() As SizeF
        Set(ByVal value As SizeF)
            m_Size = value
            If Not parentRoofElemente Is Nothing Then
                Try
                    ' Pixels are centimetres times the factor, rounded by CInt. For example, 120
                    ' cm at factor 0.5 gives 60 px. m_Size is already stored if this fails.
                    Me.Size = New Size(CInt(value.Width * parentRoofElemente.GetFactor()), CInt(value.Height * parentRoofElemente.GetFactor()))
                Catch ex As Exception
                    Console.WriteLine("Error in Rail.vb in ChangeRailsize: " & ex.StackTrace & "" & ex.Message)
                End Try
            End If
        End Set
        Get
            Return m_Size
        End Get
    End Property

    Public Sub RedrawImage()
        Try

            ' A width or height of zero makes the Bitmap constructor throw. The empty Catch then
            ' skips the image update.
            Dim i As New Bitmap(MyBase.Width, MyBase.Height)

            Dim g As Graphics
            g = Graphics.FromImage(i)
            g.FillRectangle(MyBase.parentRoofElemente.parentRoof.getBrushRail(MyBase.Selected, enumArtDerSchiene.IViaSolarschraube), New Rectangle(New Point(0, 0), MyBase.Size))
            g.Dispose()
            Me.setPictureBoxImage(i)

        Catch ex As Exception
        End Try

    End Sub


    ''' <summary>
    ''' Testroutine only checking if the rail is visible in the Pohtoeditor
    ''' </summary>
    Private Function IsRailVisible() As Boolean
        ' AutoScrollPosition.X is zero or negative, so subtracting it moves the right edge of the
        ' visible area to the scrolled position.
        If Me.Right <= 0 OrElse Me.Left >= Me.parentRoofElemente.parentRoof.RoofFrame.ClientRectangle.Width - Me.parentRoofElemente.parentRoof.RoofFrame.AutoScrollPosition.X Then
            Return False
        End If
        Return True
    End Function
End Class
End Namespace
