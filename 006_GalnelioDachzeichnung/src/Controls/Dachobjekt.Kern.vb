Namespace Controls

Partial Class Dachobjekt

    ''' <summary>Die Lage des Störobjekts in cm (getPosition_cm), wie das Eigenschaftsfenster (ModPVscout.17) sie zeigt.</summary>
    Public ReadOnly Property Position_x_cm As Single
        Get
            Return Me.getPosition_cm().X
        End Get
    End Property

    Public ReadOnly Property Position_y_cm As Single
        Get
            Return Me.getPosition_cm().Y
        End Get
    End Property

End Class

End Namespace
