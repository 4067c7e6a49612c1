Imports System.Drawing

Namespace Controls

' Members that the span check of the roof drawing (008 GUI/PVGenerator/UserDachZeichnung.22) reads on a rail, in cm on the roof.
Partial Class Rail

    Public ReadOnly Property X As Single
        Get
            Return Me.positionInCM.X
        End Get
    End Property

    Public ReadOnly Property Size As SizeF
        Get
            Return Me.RailSize
        End Get
    End Property

    ''' <summary>Ob die Schiene p_Schiene ganz unter dieser liegt: sie kreuzen sich, und p_Schiene reicht in Längsrichtung dieser Schiene nicht über sie hinaus.</summary>
    Public Function CompletlyInRail(ByVal p_Schiene As Rail) As Boolean
        If p_Schiene Is Nothing Then Return False
        Dim l_Diese As New RectangleF(Me.positionInCM, Me.RailSize)
        Dim l_Andere As New RectangleF(p_Schiene.positionInCM, p_Schiene.RailSize)
        If Not l_Diese.IntersectsWith(l_Andere) Then Return False
        If Me.RailSize.Width >= Me.RailSize.Height Then
            Return l_Andere.Left >= l_Diese.Left AndAlso l_Andere.Right <= l_Diese.Right
        End If
        Return l_Andere.Top >= l_Diese.Top AndAlso l_Andere.Bottom <= l_Diese.Bottom
    End Function

    ''' <summary>Ob die Mitte des Sparrenpunkts auf der Schiene liegt (IsPointInLine).</summary>
    Public Function IsRafterPointInside(ByVal p_Punkt As RafterPoint) As Boolean
        If p_Punkt Is Nothing Then Return False
        Return Me.IsPointInLine(New PointF(p_Punkt.Left_cm + p_Punkt.PointSize * 0.5F, p_Punkt.Top_cm + p_Punkt.PointSize * 0.5F))
    End Function

End Class

End Namespace
