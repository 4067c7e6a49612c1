Namespace SelraRio.Modulfeld

    ' Written from the caller (UserDachZeichnung.11, which warns of a field too small or too large).
    Partial Public Class Miralux3AufstaenderungOstWest

        ''' <summary>Die Länge des Felds in m: seine Ausdehnung entlang der Reihen (MaximaleBreite_m).</summary>
        Public ReadOnly Property Laenge As Double
            Get
                Return Me.MaximaleBreite_m
            End Get
        End Property

    End Class

End Namespace
