Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class RafterPoint

    ''' <summary>The data of a drawn RafterPoint, its corners in m from the drawing's lower left (p_minX_mm, p_maxY_mm), and the rafter and purlin it sits on (-1: a free hook).</summary>
    Public Sub New(ByVal p_Control As Controls.RafterPoint, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        MyBase.New(p_Control.ID, p_Control.Name, EckpunkteAusControl_m(RectangleF.FromLTRB(p_Control.Left_cm, p_Control.Top_cm, p_Control.Right_cm, p_Control.Bottom_cm), p_minX_mm, p_maxY_mm))
        Me.RafterId = p_Control.rafterId
        Me.RoofbeamId = p_Control.roofbeamId
    End Sub

    ''' <summary>The hook is set: its Selected, the drawing's mark that the file keeps (the hook grid's print reads it).</summary>
    Public ReadOnly Property IsSet As Boolean
        Get
            Return Me.Selected
        End Get
    End Property

    ''' <summary>The hook is set: its Selected, the drawing's mark that the file keeps.</summary>
    Public ReadOnly Property IsUsed As Boolean
        Get
            Return Me.Selected
        End Get
    End Property

    Public Property typ As Object

    Public ReadOnly Property GetIsSelected As Boolean
        Get
            Return Me.Selected
        End Get
    End Property

    Public ReadOnly Property GetiId As Integer
        Get
            Return Me.ID
        End Get
    End Property


    ''' <summary>ID of the rafter (vertical) the hook sits on (RafterId).</summary>
    Public Property IdVertikal As Integer
        Get
            Return Me.RafterId
        End Get
        Set(ByVal value As Integer)
            Me.RafterId = value
        End Set
    End Property

    ''' <summary>ID of the purlin (horizontal) the hook sits on (RoofbeamId).</summary>
    Public Property IdHorizontal As Integer
        Get
            Return Me.RoofbeamId
        End Get
        Set(ByVal value As Integer)
            Me.RoofbeamId = value
        End Set
    End Property

End Class

End Namespace
