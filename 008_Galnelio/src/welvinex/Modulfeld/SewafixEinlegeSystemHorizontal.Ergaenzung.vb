Namespace welvinex.Modulfeld

    Partial Public Class SewafixEinlegeSystemHorizontal
        Inherits PVscout.Gestellsystem.StatischesModulfeld

        ' Kanten des Modulfelds in Metern, wie sie die Suche nach den Dachkonstruktionen braucht.
        Private ReadOnly Property ModulfeldLinks_m As Double
            Get
                Return Me.Links_m
            End Get
        End Property

        Private ReadOnly Property ModulfeldRechts_m As Double
            Get
                Return Me.Rechts_m
            End Get
        End Property

        Private ReadOnly Property ModulfeldOben_m As Double
            Get
                Return Me.Oben_m
            End Get
        End Property

        Private ReadOnly Property ModulfeldUnten_m As Double
            Get
                Return Me.Unten_m
            End Get
        End Property

    End Class

End Namespace
