Namespace Data

Partial Class RoofPoint

    ''' <summary>
    ''' The data of a drawn roof point: its position (cm, Y downwards) in mm and m from the
    ''' drawing's lower left (p_minX_mm, p_maxY_mm); the position constructor gives it its corner.
    ''' </summary>
    Public Sub New(ByVal p_Control As Controls.Roofpoint, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal)
        Me.New(p_Control.ID, p_Control.Name, New PointF(CSng(p_Control.positionInMM.X - p_minX_mm), CSng(p_maxY_mm - p_Control.positionInMM.Y)))
    End Sub

End Class

End Namespace
