Partial Public Class RoofElemente

    ''' <summary>Ob auf dem Dach Module liegen (aus den Aufrufern in 008 geschrieben: erst dann wird nach dem Verwerfen gefragt).</summary>
    Public ReadOnly Property ModuleGeneriert As Boolean
        Get
            Return Me.ListePVModule IsNot Nothing AndAlso Me.ListePVModule.Count > 0
        End Get
    End Property

    ''' <summary>Verwirft das Gezeichnete, damit das Dach neu gezeichnet wird (nach dem Löschen aller Module).</summary>
    Public Sub ClearCache()
        Me.Invalidate()
    End Sub

End Class
