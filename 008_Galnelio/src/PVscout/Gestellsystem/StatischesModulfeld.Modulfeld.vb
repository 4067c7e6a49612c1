Namespace PVscout.Gestellsystem

    Partial Public MustInherit Class StatischesModulfeld

        ' Written from the makers' fields (Me.ModulTyp / Me.Modultyp): the module article of the
        ' drawing the field lies in. The fields read it under the names of their own article
        ' classes (Gewicht_kg, Abmessungen, Datenblatt ...), so it is handed on untyped.
        Protected ReadOnly Property ModulTyp As Object
            Get
                If Me.DatenZeichnung Is Nothing Then Return Nothing
                Return Me.DatenZeichnung.Modul
            End Get
        End Property

    End Class

End Namespace
