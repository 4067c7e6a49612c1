Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Dachobjekt

        Public Sub New()
            MyBase.New()
            ' Ein Hindernis ist sichtbar (und unter der Maus zu finden), solange die Zeichnung es nicht ausblendet.
            Me.Visible = True
            Me.MausVerbinden()
        End Sub

        ''' <summary>
        ''' A control that stands for the given roof obstacle data (the dormer edges use it for
        ''' shading).
        ''' </summary>
        Public Sub New(ByVal p_Data As Galnelio.Dachzeichnung.Data.Dachobjekt)
            MyBase.New()
            ' Ein Hindernis ist sichtbar (und unter der Maus zu finden), solange die Zeichnung es nicht ausblendet.
            Me.Visible = True
            Me.MausVerbinden()
            m_Data = p_Data
            If p_Data IsNot Nothing Then
                Me.ID = p_Data.ID
                Me.Name = p_Data.Name
                m_Bild = p_Data.Bild
                m_BildAnzeigen = p_Data.BildAnzeigen
            End If
        End Sub

        ''' <summary>
        ''' The obstacle drawn on p_roofElemente: its corners (m) become cm, and scaleObject lays
        ''' them onto the drawing with the given factors and offsets.
        ''' </summary>
        Public Sub New(ByVal p_roofElemente As RoofElemente, ByVal p_Data As Galnelio.Dachzeichnung.Data.Dachobjekt, _
                       ByVal p_factorX As Single, ByVal p_factorY As Single, ByVal p_offsetX As Single, ByVal p_offsetY As Single, _
                       ByVal p_StartX_cm As Single, ByVal p_StartY_cm As Single)
            Me.New(p_Data)
            Me.parentRoofElemente = p_roofElemente
            m_StartX_cm = p_StartX_cm
            m_StartY_cm = p_StartY_cm
            If p_Data IsNot Nothing Then
                Dim punkte As New List(Of PointF)
                For Each pt As PointF In p_Data.ListeEckpunkteVonLinksUnten_m
                    punkte.Add(New PointF(pt.X * 100, pt.Y * 100))
                Next
                m_PointsInCM = punkte.ToArray()
            End If
            Me.scaleObject(p_factorX, p_factorY, p_offsetX, p_offsetY)
        End Sub

    ''' <summary>Markiert (zum Verschieben) ist das ausgewaehlte Hindernis.</summary>
    Public ReadOnly Property Marking As Boolean
        Get
            Return Me.Selected
        End Get
    End Property

    ''' <summary>Die Mausereignisse, die die Zeichnung an das Hindernis weitergibt, gehen an seine Behandlungen.</summary>
    Private Sub MausVerbinden()
        AddHandler Me.MouseDown, AddressOf Me.Dachobjekt_MouseDown
        AddHandler Me.MouseMove, AddressOf Me.PVDachobjekt_MouseMove
        AddHandler Me.MouseUp, AddressOf Me.pictureBox_MouseUp
        AddHandler Me.MouseEnter, AddressOf Me.pictureBox_MouseEnter
        AddHandler Me.MouseLeave, AddressOf Me.pictureBox_MouseLeave
    End Sub

    ''' <summary>
    ''' Linke Maustaste auf dem Hindernis: es wird ausgewaehlt (mit Strg zur Auswahl hinzu, sonst allein) und kann
    ''' gezogen werden; die Lage beim Druck (Pixel der Zeichnung) ist der Bezug der Verschiebung.
    ''' </summary>
    Private Sub Dachobjekt_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If parentRoofElemente Is Nothing OrElse e.Button <> System.Windows.Forms.MouseButtons.Left Then Exit Sub
        If Not Me.Selected AndAlso Not RoofElemente.IsControlKeyPressed() Then
            parentRoofElemente.DeselectAll()
            parentRoofElemente.DeselectAllPVDisturbobjects()
        End If
        Me.Selected = True
        m_Clicked = True
        oldMouselocation = New Point(Me.Location.X + e.X, Me.Location.Y + e.Y)
        parentRoofElemente.UpdateRoofElemente()
    End Sub

    ''' <summary>
    ''' The obstacle's outline in mm (its points in cm times 10), moved by p_OffsetX/p_OffsetY;
    ''' empty while the obstacle has no points.
    ''' </summary>
    Public Function GetGraphicsPath_mm(ByVal p_OffsetX As Single, ByVal p_OffsetY As Single, ByVal p_Rand As Integer) As System.Drawing.Drawing2D.GraphicsPath
        Dim pfad As New System.Drawing.Drawing2D.GraphicsPath
        If m_PointsInCM Is Nothing OrElse m_PointsInCM.Length < 3 Then Return pfad
        pfad.AddPolygon(m_PointsInCM.Select(Function(p) New PointF(p.X * 10 + p_OffsetX, p.Y * 10 + p_OffsetY)).ToArray())
        Return pfad
    End Function

    Public Property Punkte As Object

    Public Property PosX_cm As Object

    ''' <summary>The obstacle's position in cm (getPosition_cm).</summary>
    Public ReadOnly Property GetGPointF As PointF
        Get
            Return Me.getPosition_cm()
        End Get
    End Property

    Public Property PosY_cm As Object

    Public Property Farbe As Object

    Public Property Hoehe As Object

    Public Property Abstand As Object

    Public Property Schattenwurf As Object

    ''' <summary>Die Flaeche des Hindernisses auf der Zeichnung (Pixel), die die Zeichnung nach dem Verschieben neu malt.</summary>
    Public ReadOnly Property RegionPx As Region
        Get
            Return Me.GetRealRegion()
        End Get
    End Property

    ''' <summary>
    ''' Der Umriss in cm der Zeichnung, von oben links wie die Dachflaeche (m_RoofRegion) und ihre freie Flaeche, mit der
    ''' die Zeichnung ihn vereint (in mm ueberschritte die Vereinigung die Flaechengrenze von Mono's GDI+); um den Versatz verschoben.
    ''' </summary>
    Public Function GetRegion(ByVal p_OffsetX As Integer, ByVal p_OffsetY As Integer) As Region
        Dim pfad As New System.Drawing.Drawing2D.GraphicsPath
        If m_PointsInCM Is Nothing OrElse m_PointsInCM.Length < 3 Then Return New Region(pfad)
        Dim ursprungY_cm As Single = If(Me.parentRoofElemente IsNot Nothing, Me.parentRoofElemente.Origin_cm.Y, 0.0F)
        pfad.AddPolygon(m_PointsInCM.Select(Function(p) New PointF(p.X + p_OffsetX, ursprungY_cm - p.Y + p_OffsetY)).ToArray())
        Return New Region(pfad)
    End Function

    Public Property Size As Object

    Public Property intStartLocationX As Object

    Public Property intStartLocationY As Object

    Public Property Winkel As Object

    Public Property Tag As Object

    Public Property OriginalSize As Object

    Public Property OriginalLocation As Object

    Public Property AblationActive As Boolean

    ''' <summary>Das Rechteck des Hindernisses auf der Zeichnung (Pixel).</summary>
    Public ReadOnly Property Bounds As Rectangle
        Get
            Return New Rectangle(Me.Left, Me.Top, Me.Width, Me.Height)
        End Get
    End Property

    ''' <summary>The obstacle's data (getData under the name the drawing uses).</summary>
    Public Function getDisturObjekt(ByVal p_SelectionUebernehmen As Boolean) As Galnelio.Dachzeichnung.Data.Dachobjekt
        Return Me.getData(p_SelectionUebernehmen)
    End Function

    Public Property getRelativeFormOriginCenterX As Single

    Public Property getRelativeFormOriginCenterY As Single

    Public Property WidthInUnit As Object

    Public Property HeightInUnit As Object

    Public Property RotationInDegree As Object

    Public Property ObjectHeightInUnit As Object

    ''' <summary>Die Lage des Hindernisses auf der Zeichnung (Pixel), von der aus das Einfuegen die Verschiebung zur Maus rechnet.</summary>
    Public ReadOnly Property LocationRelativeToFormOriginInUnit As PointF
        Get
            Return New PointF(Me.Location.X, Me.Location.Y)
        End Get
    End Property

    Public Property hatVerschattung As Boolean

    Public Property Verschattung As Object

    ''' <summary>Die Zeichnung malt die Hindernisse in der Reihenfolge ihrer Liste: vorn ist das zuletzt gemalte.</summary>
    Public Sub BringToFront()
        Dim liste As List(Of Dachobjekt) = parentRoofElemente.ListeStoerObjekte
        Dim i As Integer = liste.FindIndex(Function(o) o Is Me)
        If i >= 0 Then liste.RemoveAt(i) : liste.Add(Me)
    End Sub

    Public Property Abmessung As Object

    Public Property RealPosition As System.Drawing.PointF

    Public Property OriginX_cm As Single

    Public Property OriginY_cm As Single

    Public Property GroesseF As System.Drawing.SizeF

    ''' <summary>Der Index des Hindernisses in der Liste der Zeichnung (DeleteDachobjekt nimmt ihn).</summary>
    Public ReadOnly Property Ki As Integer
        Get
            Return Me.parentRoofElemente.ListeStoerObjekte.IndexOf(Me)
        End Get
    End Property

    Public Property getBoundingRechteckXInRoof As Single

    Public Property getBoundingRechteckYInRoof As Single


    ' The obstacle's data under the names the drawing uses (getData).

    Public Function GetDataDachobjekt(ByVal p_SelectionUebernehmen As Boolean) As Galnelio.Dachzeichnung.Data.Dachobjekt
        Return Me.getData(p_SelectionUebernehmen)
    End Function

    Public Function GetItem(ByVal p_SelectionUebernehmen As Boolean) As Galnelio.Dachzeichnung.Data.Dachobjekt
        Return Me.getData(p_SelectionUebernehmen)
    End Function

    Public ReadOnly Property toDatenDachobjekt As Galnelio.Dachzeichnung.Data.Dachobjekt
        Get
            Return Me.getData()
        End Get
    End Property


    ' Selection under the names the drawing uses (Selected).

    Public Property setSelected As Boolean
        Get
            Return Me.Selected
        End Get
        Set(ByVal value As Boolean)
            Me.Selected = value
        End Set
    End Property

    Public Function istSelektiert() As Boolean
        Return Me.Selected
    End Function


    Public Property Bezeichnung As String
        Get
            Return Me.Name
        End Get
        Set(ByVal value As String)
            Me.Name = value
        End Set
    End Property


    ' The kind of obstacle (Typ).

    Public Property DisturbObjektType As enumDisturbObjektType
        Get
            Return Me.Typ
        End Get
        Set(ByVal value As enumDisturbObjektType)
            Me.Typ = value
        End Set
    End Property

    Public Property ObjektTyp As enumDisturbObjektType
        Get
            Return Me.Typ
        End Get
        Set(ByVal value As enumDisturbObjektType)
            Me.Typ = value
        End Set
    End Property


    ' The obstacle's corners on the drawing and in cm.

    ''' <summary>
    ''' The corners within the obstacle's own picture (its drawing corners less its Location): UpdateRegion builds from them
    ''' the region that updateImage fills in a bitmap of the obstacle's size.
    ''' </summary>
    Public ReadOnly Property GetRealPosition As Point()
        Get
            If Me.ObjectPoints Is Nothing Then Return Nothing
            Return Me.ObjectPoints.Select(Function(p) New Point(p.X - Me.Location.X, p.Y - Me.Location.Y)).ToArray()
        End Get
    End Property

    ''' <summary>The corners on the drawing (the array itself, so callers may move them in place).</summary>
    Public ReadOnly Property GetPixelVertices As Point()
        Get
            Return m_Points
        End Get
    End Property

    ''' <summary>The corners in cm (the array itself, so callers may move them in place).</summary>
    Public ReadOnly Property GetDispTurbObjektVertices As PointF()
        Get
            Return m_PointsInCM
        End Get
    End Property

    ''' <summary>The corners in cm (as GetDispTurbObjektVertices).</summary>
    Public ReadOnly Property Eckpunkte As PointF()
        Get
            Return m_PointsInCM
        End Get
    End Property


    ''' <summary>Whether the point (drawing coordinates) lies inside the obstacle.</summary>
    Public Function ContainsPoint(ByVal p_Punkt As Point) As Boolean
        Return Me.ObjectRegion IsNot Nothing AndAlso Me.ObjectRegion.IsVisible(p_Punkt)
    End Function


    ''' <summary>
    ''' Moves the obstacle by the given distance in cm, y downwards as on the drawing: its start and corners count upwards
    ''' from the roof's lower left (scaleObject), its place on the drawing moves by the distance times the scale (px/cm).
    ''' </summary>
    Public Sub moveRelative(ByVal p_dx_cm As Single, ByVal p_dy_cm As Single)
        Me.StartX_cm += p_dx_cm
        Me.StartY_cm -= p_dy_cm
        m_PointsInCM = m_PointsInCM.Select(Function(p) New PointF(p.X + p_dx_cm, p.Y - p_dy_cm)).ToArray()
        Me.Location = New Point(Me.Location.X + CInt(p_dx_cm * Me.parentRoofElemente.ScaleFactor), Me.Location.Y + CInt(p_dy_cm * Me.parentRoofElemente.ScaleFactor))
    End Sub


    Public Sub refreshDisplay()
        Me.updateImage()
    End Sub

    ''' <summary>The corners in cm (the array itself, as GetDispTurbObjektVertices).</summary>
    Public ReadOnly Property ptsDP2 As PointF()
        Get
            Return m_PointsInCM
        End Get
    End Property

    ''' <summary>The corners on the drawing (the array itself, as GetPixelVertices).</summary>
    Public ReadOnly Property ptsDP As Point()
        Get
            Return m_Points
        End Get
    End Property


    ''' <summary>The obstacle's area on the drawing, moved by the given offset.</summary>
    Public Function GetRealRegion(Optional ByVal p_OffsetX As Single = 0, Optional ByVal p_OffsetY As Single = 0) As Region
        Dim pfad As New Drawing2D.GraphicsPath()
        If m_Points IsNot Nothing AndAlso m_Points.Length > 2 Then
            pfad.AddPolygon(m_Points.Select(Function(p) New PointF(p.X + p_OffsetX, p.Y + p_OffsetY)).ToArray())
        End If
        Return New Region(pfad)
    End Function

    ''' <summary>Die ID des Daches, auf dem das Objekt liegt (008 GUI/PVGenerator/UserStoerobjekt liest sie); gehaltener Wert.</summary>
    Public Property DachID As Integer

End Class

End Namespace
