Imports Galnelio.Dachzeichnung.Controls

Namespace Controls

Partial Class Roofpoint

    Public Property Size As Object

    Public Property Status As Object

    Public Property RoofPointId As Integer

    Public Sub UpdateInfo()
    End Sub

    Public Property getLocation As System.Drawing.Point

    Public Property IsMarked As Boolean

    Public Property gehoertZuSelectedRoofElement As Boolean

    Public Sub loeschen()
    End Sub

    Public Property SquareSide As Single


    ''' <summary>A locked roof point cannot be moved or selected.</summary>
    Public Sub Lock(ByVal p_Gesperrt As Boolean)
        Me.Enabled = Not p_Gesperrt
    End Sub


    Public Property IsSelected As Boolean
        Get
            Return Me.Selected
        End Get
        Set(ByVal value As Boolean)
            Me.Selected = value
        End Set
    End Property

End Class

End Namespace
