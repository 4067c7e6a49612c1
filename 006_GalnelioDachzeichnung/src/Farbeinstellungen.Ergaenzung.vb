' Exposes ten of the colour settings under getFarbe… names, each getter returning one stored
' setting as it is and holding no state of its own, so a changed setting shows in the next read.
Partial Class Farbeinstellungen

    ' The drawing of the roof outline asks for its colours under these names; they are the
    ' colours of the settings above.

    Public ReadOnly Property getFarbeDach As Color
        Get
            ' Pitched roofs are filled with the tile colour of the module plane.
            Return Me.ZiegelModulebene
        End Get
    End Property

    Public ReadOnly Property getFarbeDachLinie As Color
        Get
            Return Me.DachUmrahmung_Modulebene
        End Get
    End Property

    Public ReadOnly Property getFarbeFlachdach As Color
        Get
            Return Me.FlachdachOberflaeche
        End Get
    End Property

    Public ReadOnly Property getFarbeFlachdachLinie As Color
        Get
            Return Me.FlachdachUmrahmung
        End Get
    End Property

    Public ReadOnly Property getFarbeFassade As Color
        Get
            Return Me.FassadeOberflaeche
        End Get
    End Property

    Public ReadOnly Property getFarbeFassadeLinie As Color
        Get
            Return Me.FassadeUmrandung
        End Get
    End Property

    Public ReadOnly Property getFarbeDachkonstruktion As Color
        Get
            ' Roof construction always gets its unselected colour through this name.
            Return Me.DachkonstruktionUnselektiert
        End Get
    End Property

    Public ReadOnly Property getFarbePV As Color
        Get
            ' Modules are filled with the thin-film module colour through this name.
            Return Me.ModulDuennschicht
        End Get
    End Property

    Public ReadOnly Property getFarbePVLinie As Color
        Get
            Return Me.ModulumrahmungUnselektiert
        End Get
    End Property

    Public ReadOnly Property getFarbeDachobjekt As Color
        Get
            ' Roof objects use the obstacle outline colour, not a fill colour.
            Return Me.UmrahmungStoerobjekt
        End Get
    End Property

End Class
