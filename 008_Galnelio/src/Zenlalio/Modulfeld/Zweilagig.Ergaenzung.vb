Namespace Zenlalio.Modulfeld

Partial Public Class Zweilagig
    Inherits PVscout.Gestellsystem.StatischesModulfeld

    ' Die Dachzeichnung, zu der das Modulfeld gehört.
    Private ReadOnly Property DachZeichnung() As PVscout.Dachzeichnung.DatenDachzeichnung
        Get
            Return Me.DatenZeichnung
        End Get
    End Property

End Class

End Namespace
