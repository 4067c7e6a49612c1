Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Rail

    Public Sub initEntsprechendKontextMenu()
    End Sub

    Public Sub BringToFront()
    End Sub

    Public Property GetGraphicsPathRail As System.Drawing.Drawing2D.GraphicsPath

    Public Property XWerte As Object

    Public Property IstAusgewaehlt As Boolean

    Public Property typ As Object

    Public Sub SetiId(ByVal p1 As Integer)
    End Sub

    Public Sub SetIsSelected(ByVal p1 As Boolean)
    End Sub


End Class

End Namespace
