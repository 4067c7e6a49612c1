Imports Galnelio.Dachzeichnung.Controls

Namespace Data

Partial Class Shadow

    Public Property HeightStart_m As Object

    ''' <summary>The shadow's area on the roof in cm (ShadowRegion_cm).</summary>
    Public ReadOnly Property SchattenRegion As Region
        Get
            Return Me.ShadowRegion_cm
        End Get
    End Property

    ''' <summary>The sun's elevation for this shadow (SolarHeight).</summary>
    Public ReadOnly Property SolarElevation As Double
        Get
            Return Me.SolarHeight
        End Get
    End Property

End Class

End Namespace
