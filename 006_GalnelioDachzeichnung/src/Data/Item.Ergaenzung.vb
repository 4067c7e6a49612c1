Namespace Data

Partial Class Item

    ''' <summary>
    ''' The corners of a drawn item (position and size in cm, Y downwards) in m from the lower
    ''' left of the drawing, given by its smallest X and largest Y in mm: lower left, lower right,
    ''' upper right, upper left.
    ''' </summary>
    Protected Shared Function EckpunkteAusControl_m(ByVal p_Control As Controls.Item, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal) As System.Collections.Generic.List(Of PointF)
        Dim links_cm As Single = p_Control.Location.X
        Dim oben_cm As Single = p_Control.Location.Y
        Dim rechts_cm As Single = links_cm + p_Control.Size_cm.Width
        Dim unten_cm As Single = oben_cm + p_Control.Size_cm.Height
        Dim x As Func(Of Single, Single) = Function(cm) CSng((cm * 10 - p_minX_mm) / 1000)
        Dim y As Func(Of Single, Single) = Function(cm) CSng((p_maxY_mm - cm * 10) / 1000)
        Return New System.Collections.Generic.List(Of PointF) From {
            New PointF(x(links_cm), y(unten_cm)), New PointF(x(rechts_cm), y(unten_cm)),
            New PointF(x(rechts_cm), y(oben_cm)), New PointF(x(links_cm), y(oben_cm))}
    End Function

End Class

End Namespace
