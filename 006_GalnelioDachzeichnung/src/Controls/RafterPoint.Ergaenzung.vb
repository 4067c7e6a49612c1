Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class RafterPoint

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>A roof hook at p_Position_cm; p_Size is its drawn width.</summary>
        Public Sub New(ByVal p_Position_cm As PointF, ByVal p_Massstab As Single, ByVal p_Parent As RoofElemente, Optional ByVal p_ID As Integer = -1, Optional ByVal p_Size As Integer = 10)
            MyBase.New()
            Me.parentRoofElemente = p_Parent
            Me.ID = p_ID
            m_Size = p_Size
            Me.Location = New Point(CInt(p_Position_cm.X), CInt(p_Position_cm.Y))
            Me.Size_cm = New SizeF(p_Size, p_Size)
            ' Ein frei gesetzter Haken: an keinem Sparren/Balken gefuehrt, positionInCM ist seine Mitte (Left_cm, Top_cm, scaleObject).
            Me.rafterId = -1
            Me.roofbeamId = -1
            Me.positionInCM = New PointF(p_Position_cm.X + p_Size / 2.0F, p_Position_cm.Y + p_Size / 2.0F)
            ' Lage und Groesse im Massstab der Zeichnung, wie beim Zoomen (scaleObject), wie die Schienen.
            Me.scaleObject(p_Massstab, p_Massstab, 0, 0)
        End Sub

    Public Sub initEntsprechendKontextMenü()
        Me.buildContextMenu()
    End Sub

    Public Property typ As Object

    Public Sub SetiId(ByVal p_ID As Integer)
        Me.ID = p_ID
    End Sub

    Public Sub SetIsSelected(ByVal p_Selected As Boolean)
        Me.Selected = p_Selected
    End Sub

    Public Property ClipID As Object

    ' Written from its caller (LANDANEX EinlegesystemZweilagig.3): a fastening point set at a fixed
    ' place on a roof member; held (False until set).
    Public Property Fixiert As Boolean


    ' Values under the names the drawing uses; they are the item's own.

    Public Property IstAusgewaehlt As Boolean
        Get
            Return Me.Selected
        End Get
        Set(ByVal value As Boolean)
            Me.Selected = value
        End Set
    End Property


    ' Written from its caller (elmenia UserGestellsystemAuslastung.8): whether the point's centre
    ' lies on the given rail.
    Public Function istPareschenMittelSchiene(ByVal p_Schiene As Rail) As Boolean
        Dim mitte As New PointF(Me.Left_cm + Me.PointSize * 0.5F, Me.Top_cm + Me.PointSize * 0.5F)
        Return mitte.X >= p_Schiene.Left_cm AndAlso mitte.X <= p_Schiene.Right_cm AndAlso mitte.Y >= p_Schiene.Top_cm AndAlso mitte.Y <= p_Schiene.Bottom_cm
    End Function

End Class

End Namespace
