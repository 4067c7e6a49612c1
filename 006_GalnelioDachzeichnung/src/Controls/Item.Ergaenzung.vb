Namespace Controls

Partial Class Item

    ''' <summary>
    ''' Makes the item usable again (the drawing calls it when it leaves a mode that locked the
    ''' items).
    ''' </summary>
    Public Sub Aktivieren()
        Me.Enabled = True
    End Sub

End Class

End Namespace
