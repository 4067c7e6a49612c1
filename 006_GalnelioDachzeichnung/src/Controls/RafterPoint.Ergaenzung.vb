Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class RafterPoint

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>Set by the welvinex Sewafix field on the points it lays (a fixed point); held.</summary>
        Public Property Fixiert As Boolean

        ''' <summary>A roof hook at p_Position_cm; p_Size is its drawn width.</summary>
        Public Sub New(ByVal p_Position_cm As PointF, ByVal p_Massstab As Single, ByVal p_Parent As RoofElemente, Optional ByVal p_ID As Integer = -1, Optional ByVal p_Size As Integer = 10)
            MyBase.New()
            Me.parentRoofElemente = p_Parent
            Me.ID = p_ID
            m_Size = p_Size
            Me.Location = New Point(CInt(p_Position_cm.X), CInt(p_Position_cm.Y))
            Me.Size_cm = New SizeF(p_Size, p_Size)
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


    ' Values under the names the drawing uses; they are the item's own.

    Public Property IstAusgewaehlt As Boolean
        Get
            Return Me.Selected
        End Get
        Set(ByVal value As Boolean)
            Me.Selected = value
        End Set
    End Property

End Class

End Namespace
