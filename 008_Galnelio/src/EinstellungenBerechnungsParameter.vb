''' <summary>
''' Used by Typ200.Standort, the terrain category lists of the location page: the
''' calculation parameters of a country's rules, here the terrain categories each country's list
''' offers (Gelaendekategorie.getGelaendekategorienXX).
''' </summary>
Friend Module EinstellungenBerechnungsParameter

    Friend ReadOnly Property Gelaendekategorien_IT As Galnelio.Standort.Typ.Gelaendekategorie()
        Get
            Return Galnelio.Standort.Typ.Gelaendekategorie.getGelaendekategorienIT()
        End Get
    End Property

    Friend ReadOnly Property Gelaendekategorien_CZ As Galnelio.Standort.Typ.Gelaendekategorie()
        Get
            Return Galnelio.Standort.Typ.Gelaendekategorie.getGelaendekategorienCZ()
        End Get
    End Property

    Friend ReadOnly Property Gelaendekategorien_EUR As Galnelio.Standort.Typ.Gelaendekategorie()
        Get
            Return Galnelio.Standort.Typ.Gelaendekategorie.getGelaendekategorienEUR()
        End Get
    End Property

    Friend ReadOnly Property Gelaendekategorien_FR As Galnelio.Standort.Typ.Gelaendekategorie()
        Get
            Return Galnelio.Standort.Typ.Gelaendekategorie.getGelaendekategorienFR()
        End Get
    End Property

    Friend ReadOnly Property Gelaendekategorien_ES As Galnelio.Standort.Typ.Gelaendekategorie()
        Get
            Return Galnelio.Standort.Typ.Gelaendekategorie.getGelaendekategorienES()
        End Get
    End Property

End Module
