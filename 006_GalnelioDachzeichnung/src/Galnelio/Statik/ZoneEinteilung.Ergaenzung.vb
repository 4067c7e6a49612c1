Namespace Global.Galnelio.Statik

Partial Class ZoneEinteilung

    ' The drawing reads the zone sizes under these names; they are the sizes computed above (mm).

    ''' <summary>The width of the corner zones along the eaves.</summary>
    Public ReadOnly Property DoubleHalfWidth As Double
        Get
            Return Me.BreiteAussen_mm
        End Get
    End Property

    ''' <summary>The depth of the corner zones.</summary>
    Public ReadOnly Property DoubleWaste As Double
        Get
            Return Me.HoeheAussen_mm
        End Get
    End Property

    ''' <summary>The width of the edge zone along the gable.</summary>
    Public ReadOnly Property GiebelBreite As Double
        Get
            Return Me.BreiteInnen_mm
        End Get
    End Property

    ''' <summary>The length of the corner zone along the gable.</summary>
    Public ReadOnly Property WalmTH As Double
        Get
            Return Me.HoeheAussen_mm
        End Get
    End Property

    ''' <summary>The width of a corner zone.</summary>
    Public ReadOnly Property EckbereichBreite As Double
        Get
            Return Me.BreiteAussen_mm
        End Get
    End Property

    ''' <summary>The depth of the edge zone.</summary>
    Public ReadOnly Property RandbereichTiefe As Double
        Get
            Return Me.HoeheInnen_mm
        End Get
    End Property

    ''' <summary>The width of the verge zone.</summary>
    Public ReadOnly Property OrtgangBreite As Double
        Get
            Return Me.BreiteInnen_mm
        End Get
    End Property

    ''' <summary>The length of the verge corner.</summary>
    Public ReadOnly Property OrtgangEckLaenge As Double
        Get
            Return Me.HoeheAussen_mm
        End Get
    End Property

    ''' <summary>The width of the outer zone.</summary>
    Public ReadOnly Property ZoneBreite As Double
        Get
            Return Me.BreiteAussen_mm
        End Get
    End Property

    ''' <summary>The height of the outer zone.</summary>
    Public ReadOnly Property ZoneHoehe As Double
        Get
            Return Me.HoeheAussen_mm
        End Get
    End Property

End Class

End Namespace
