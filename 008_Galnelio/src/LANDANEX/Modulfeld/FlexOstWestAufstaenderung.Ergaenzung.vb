Namespace LANDANEX.Modulfeld

    Partial Public Class FlexOstWestAufstaenderung : Inherits PVscout.Gestellsystem.StatischesModulfeld

        ' Die Unterkonstruktion ist das Gestellsystem der Dachzeichnung.
        Private ReadOnly Property Unterkonstruktion As Object
            Get
                Return Me.DatenZeichnung.Gestellsystem
            End Get
        End Property

    End Class

End Namespace
