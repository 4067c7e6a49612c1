Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Roofpoint

    Public Property Size As Object

    Public Property Status As Object

    Public Sub UpdateInfo()
    End Sub

    Public Property getLocation As System.Drawing.Point

    Public Property IsMarked As Boolean

    Public Property gehoertZuSelectedRoofElement As Boolean

    ''' <summary>Removes this point from the roof outline (its RoofPointId is its index there).</summary>
    Public Sub loeschen()
        If Me.parentRoofElemente IsNot Nothing Then Me.parentRoofElemente.RemoveRoofPoint(Me.RoofPointId)
    End Sub

    Public Property SquareSide As Single


    ''' <summary>A locked roof point cannot be moved or selected.</summary>
    Public Sub Lock(ByVal p_Gesperrt As Boolean)
        Me.Enabled = Not p_Gesperrt
    End Sub


    ' Values under the names the drawing uses; they are the item's own.

    Public Property RoofPointId As Integer
        Get
            Return Me.ID
        End Get
        Set(ByVal value As Integer)
            Me.ID = value
        End Set
    End Property

End Class

End Namespace
