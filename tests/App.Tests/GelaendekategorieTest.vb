Imports Galnelio.Standort.Typ
Imports Xunit

''' <summary>
''' Die Geländekategorien eines Landes, wie die Standortmaske sie zu einer Kategorie findet
''' (Gelaendekategorie.getGelaendekategorienVon / Unbekannt).
''' </summary>
Public Class GelaendekategorieTest

    ''' <summary>
    ''' Italien kennt keine Kategorie I: seine Liste hat fünf Einträge (unbekannt, 0, II, III, IV),
    ''' Index 2 ist also II; Eintrag 0 jeder Kategorie des Landes ist dessen "unbekannt".
    ''' </summary>
    <Fact>
    Public Sub Italien_ListeOhneKategorieEins()
        Dim liste As Gelaendekategorie() = Gelaendekategorie.getGelaendekategorienVon(Gelaendekategorie.GELAENDEKATEGORIE_IT_3)
        Assert.Equal(5, liste.Length)
        Assert.Same(Gelaendekategorie.GELAENDEKATEGORIE_IT_2, liste(2))
        Assert.Same(Gelaendekategorie.GELAENDEKATEGORIE_IT_UNBEKANNT, Gelaendekategorie.Unbekannt(Gelaendekategorie.GELAENDEKATEGORIE_IT_4, 0))
        Assert.Same(Gelaendekategorie.GELAENDEKATEGORIE_AT_UNBEKANNT, Gelaendekategorie.Unbekannt(Gelaendekategorie.GELAENDEKATEGORIE_AT_1, 0))
    End Sub

    ''' <summary>Ohne Kategorie gilt die deutsche Liste.</summary>
    <Fact>
    Public Sub OhneKategorie_DeutscheListe()
        Assert.Same(Gelaendekategorie.GELAENDEKATEGORIE_DE_UNBEKANNT, Gelaendekategorie.getGelaendekategorienVon(Nothing)(0))
    End Sub

End Class
