Namespace Data

Partial Class Item

    ''' <summary>
    ''' The corners of a drawn item (its unscaled rectangle in cm on the roof, Y downwards) in m
    ''' from the lower left of the drawing, given by its smallest X and largest Y in mm: upper
    ''' left, upper right, lower right, lower left, as the drawn bracket's and flashing's
    ''' getEckpunkte_m give them (reading the drawing back places a hook, bracket or flashing at
    ''' corner 0 as its upper left).
    ''' </summary>
    Protected Shared Function EckpunkteAusControl_m(ByVal p_Rechteck_cm As RectangleF, ByVal p_minX_mm As Decimal, ByVal p_maxY_mm As Decimal) As System.Collections.Generic.List(Of PointF)
        Dim links_cm As Single = p_Rechteck_cm.Left
        Dim oben_cm As Single = p_Rechteck_cm.Top
        Dim rechts_cm As Single = p_Rechteck_cm.Right
        Dim unten_cm As Single = p_Rechteck_cm.Bottom
        Dim x As Func(Of Single, Single) = Function(cm) CSng((cm * 10 - p_minX_mm) / 1000)
        Dim y As Func(Of Single, Single) = Function(cm) CSng((p_maxY_mm - cm * 10) / 1000)
        Return New System.Collections.Generic.List(Of PointF) From {
            New PointF(x(links_cm), y(oben_cm)), New PointF(x(rechts_cm), y(oben_cm)),
            New PointF(x(rechts_cm), y(unten_cm)), New PointF(x(links_cm), y(unten_cm))}
    End Function

    ''' <summary>
    ''' Moves all corners so the lower left one comes to p_Position_m (an item without corners
    ''' gets that single point).
    ''' </summary>
    Protected Sub VerschiebeLinkeUntereEckeNach_m(ByVal p_Position_m As PointF)
        If ListeEckpunkteVonLinksUnten_m Is Nothing OrElse ListeEckpunkteVonLinksUnten_m.Count = 0 Then
            ListeEckpunkteVonLinksUnten_m = New System.Collections.Generic.List(Of PointF) From {p_Position_m}
            Return
        End If
        Dim alt As PointF = getLinkeUntereEckeBezogenAufUntenLinks_m()
        Dim dx As Single = p_Position_m.X - alt.X
        Dim dy As Single = p_Position_m.Y - alt.Y
        For k As Integer = 0 To ListeEckpunkteVonLinksUnten_m.Count - 1
            ListeEckpunkteVonLinksUnten_m(k) = New PointF(ListeEckpunkteVonLinksUnten_m(k).X + dx, ListeEckpunkteVonLinksUnten_m(k).Y + dy)
        Next
    End Sub

End Class

End Namespace
