Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Rail

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal p_Position_cm As PointF, ByVal p_Massstab As Single, ByVal p_Parent As RoofElemente, ByVal p_Size_cm As SizeF, _
                       Optional ByVal p_ModulfeldIDList As Object = Nothing, Optional ByVal p_Art As Object = Nothing)
            MyBase.New()
            Me.parentRoofElemente = p_Parent
            m_positionInCM = p_Position_cm
            m_Size = p_Size_cm
            ' Lage und Groesse im Massstab der Zeichnung, wie beim Zoomen (scaleObject).
            Me.scaleObject(p_Massstab, p_Massstab, 0, 0)
            Me.modulfeldIDList = TryCast(p_ModulfeldIDList, List(Of Integer))
            If TypeOf p_Art Is enumArtDerSchiene Then m_ArtDerSchiene = DirectCast(p_Art, enumArtDerSchiene)
        End Sub

    Public Sub initEntsprechendKontextMenu()
        Me.buildContextMenu()
    End Sub

    Public Sub BringToFront()
    End Sub

    Public Property GetGraphicsPathRail As System.Drawing.Drawing2D.GraphicsPath

    Public Property XWerte As Object

    Public Property typ As Object

    Public Sub SetiId(ByVal p_ID As Integer)
        Me.ID = p_ID
    End Sub

    Public Sub SetIsSelected(ByVal p_Selected As Boolean)
        Me.Selected = p_Selected
    End Sub


    ' Values under the names the drawing uses; they are the item's own.

    Public Property IstAusgewaehlt As Boolean
        Get
            Return Me.Selected
        End Get
        Set(ByVal value As Boolean)
            Me.Selected = value
        End Set
    End Property

    ''' <summary>
    ''' The connection a rail was joined through; GestellsystemFunktionen matches merged rails by it
    ''' and their size. Nothing until a connection is set.
    ''' </summary>
    Public Property ref_Verbindung As Object

    ''' <summary>
    ''' Whether a point (cm on the roof) lies on the rail: within its span, edges included.
    ''' </summary>
    Public Function IsPointInLine(ByVal p_Punkt_cm As PointF) As Boolean
        Return p_Punkt_cm.X >= Me.Left_cm AndAlso p_Punkt_cm.X <= Me.Right_cm AndAlso
               p_Punkt_cm.Y >= Me.Top_cm AndAlso p_Punkt_cm.Y <= Me.Bottom_cm
    End Function


    ' Written from its caller (elmenia UserGestellsystemAuslastung.8): whether the given rail
    ' crosses this rail's column (their left-right extents overlap).
    Public Function istSchieneInSpalte(ByVal p_Schiene As Rail) As Boolean
        Return Me.Left_cm <= p_Schiene.Right_cm AndAlso Me.Right_cm >= p_Schiene.Left_cm
    End Function

    Public Function istSchiene1_inSpalte(ByVal p_Schiene As Rail) As Boolean
        Return p_Schiene.istSchieneInSpalte(Me)
    End Function

End Class

End Namespace
