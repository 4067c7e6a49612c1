Namespace Controls

Partial Class Item

    ' Selection under the other names the drawing uses (Selected).

    Public Property IsSelected As Boolean
        Get
            Return Me.Selected
        End Get
        Set(ByVal value As Boolean)
            Me.Selected = value
        End Set
    End Property

    Public Property Selektiert As Boolean
        Get
            Return Me.Selected
        End Get
        Set(ByVal value As Boolean)
            Me.Selected = value
        End Set
    End Property

    ''' <summary>
    ''' Makes the item usable again (the drawing calls it when it leaves a mode that locked the
    ''' items).
    ''' </summary>
    Public Sub Aktivieren()
        Me.Enabled = True
    End Sub

End Class

End Namespace
