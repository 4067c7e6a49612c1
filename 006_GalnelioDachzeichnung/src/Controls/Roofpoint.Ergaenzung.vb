Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Roofpoint

    Public Property Size As Object

    Public Property Status As Object

    Public Property RoofPointId As Integer

    Public Property IsSelected As Boolean

    Public Sub UpdateInfo()
    End Sub

    Public Property getLocation As System.Drawing.Point

    Public Property IsMarked As Boolean

    Public Sub Lock(ByVal p1 As Boolean)
    End Sub

    Public Property gehoertZuSelectedRoofElement As Boolean

    Public Sub loeschen()
    End Sub

    Public Property SquareSide As Single


End Class

End Namespace
