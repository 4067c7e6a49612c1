Namespace Welvotia.Modulfeld

    Partial Public Class StatischesModulfeldGarleren
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        Private ReadOnly Property HatModule As Boolean
            Get
                Return Me.AnzahlModule > 0
            End Get
        End Property

        ''' <summary>
        ''' Breite des Modulfelds von der linken bis zur rechten Modulkante.
        ''' </summary>
        Private ReadOnly Property Breite_m As Double
            Get
                Return Me.Rechts_m - Me.Links_m
            End Get
        End Property

        ''' <summary>
        ''' Höhe des Modulfelds von der oberen bis zur unteren Modulkante.
        ''' </summary>
        Private ReadOnly Property Höhe_m As Double
            Get
                Return Me.Unten_m - Me.Oben_m
            End Get
        End Property

    End Class

End Namespace
