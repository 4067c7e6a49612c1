Namespace Controls

Partial Class PVModul

    ''' <summary>Die Bezeichnung des Moduls, wie das Eigenschaftsfenster (ModPVscout.17) sie zeigt: sein Modulname.</summary>
    Public Property Bezeichnung As String
        Get
            Return Me.Modulname
        End Get
        Set(ByVal value As String)
            Me.Modulname = value
        End Set
    End Property

End Class

End Namespace
