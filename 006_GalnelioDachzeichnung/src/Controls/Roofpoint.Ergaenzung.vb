Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Roofpoint

    ''' <summary>Die Mausereignisse, die die Zeichnung an den Punkt weitergibt, gehen an seine Behandlungen.</summary>
    Public Sub New()
        MyBase.New()
        AddHandler Me.MouseDown, AddressOf Me.Roofpoint_MouseDown
        AddHandler Me.MouseMove, AddressOf Me.Roofpoint_MouseMove
        AddHandler Me.MouseUp, AddressOf Me.Roofpoint_MouseUp
        AddHandler Me.MouseEnter, AddressOf Me.Roofpoint_MouseEnter
        AddHandler Me.MouseLeave, AddressOf Me.Roofpoint_MouseLeave
        AddHandler Me.DoubleClick, AddressOf Me.Roofpoint_DoubleClick
    End Sub

    ''' <summary>
    ''' Linke Maustaste auf dem Punkt: er wird der ausgewaehlte (die Positionseingabe zeigt seine Lage) und kann
    ''' gezogen werden; seine Lage beim Druck ist der Bezug, von dem aus Roofpoint_MouseUp ihn verschiebt.
    ''' </summary>
    Private Sub Roofpoint_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Me.parentRoofElemente Is Nothing OrElse e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        m_Clicked = True
        oldlocation = Me.Location
        newLocation = Me.Location
        oldMouselocation = e.Location
        Me.parentRoofElemente.SelectRoofpoint(Me.ID, True)
        Me.parentRoofElemente.UpdateRoofElemente()
    End Sub

    ''' <summary>Ziehen mit gedrueckter Taste: die neue Lage des Punktes (Pixel) folgt der Maus.</summary>
    Private Sub Roofpoint_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If Not m_Clicked Then Exit Sub
        newMouseLocation = e.Location
        newLocation = New Point(CInt(oldlocation.X) + newMouseLocation.X - oldMouselocation.X, CInt(oldlocation.Y) + newMouseLocation.Y - oldMouselocation.Y)
    End Sub

    ''' <summary>Die Groesse des Punktes auf der Zeichnung (Size_cm, die PointSize setzt).</summary>
    Public ReadOnly Property Size As SizeF
        Get
            Return Me.Size_cm
        End Get
    End Property

    ''' <summary>Ausgewaehlt oder nicht: danach malt die Zeichnung den Punkt (GetRoofpointBrush).</summary>
    Public ReadOnly Property Status As Boolean
        Get
            Return Me.Selected
        End Get
    End Property

    Public Sub UpdateInfo()
    End Sub

    Public Property getLocation As System.Drawing.Point

    Public Property IsMarked As Boolean

    Public Property gehoertZuSelectedRoofElement As Boolean

    ''' <summary>Removes this point from the roof outline (its RoofPointId is its index there).</summary>
    Public Sub loeschen()
        If Me.parentRoofElemente IsNot Nothing Then Me.parentRoofElemente.RemoveRoofPoint(Me.RoofPointId)
    End Sub

    ''' <summary>Seitenlaenge des Punktes (PointSize): seine Lage ist die Ecke um deren Haelfte versetzt.</summary>
    Public ReadOnly Property SquareSide As Single
        Get
            Return Me.PointSize
        End Get
    End Property


    ''' <summary>A locked roof point cannot be moved or selected.</summary>
    Public Sub Lock(ByVal p_Gesperrt As Boolean)
        Me.Enabled = Not p_Gesperrt
    End Sub


    ' Values under the names the drawing uses; they are the item's own.

    Public Property RoofPointId As Integer
        Get
            Return Me.ID
        End Get
        Set(ByVal value As Integer)
            Me.ID = value
        End Set
    End Property

End Class

End Namespace
