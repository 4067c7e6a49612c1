Imports Galnelio.Typ
Imports Xunit

Public Class BelegungTest

    ''' <summary>
    ''' Die Auswahl der Sparrenbelegung hängt vom Sparrenabstand ab: bis 0,5 m jeder, jeder zweite
    ''' und jeder dritte Sparren, bis 0,75 m nur noch jeder und jeder zweite, darüber nur jeder
    ''' Sparren. Der Wert eines Eintrags ist die Schrittweite (1, 2, 3).
    ''' </summary>
    <Fact>
    Public Sub Sparrenbelegung_nach_Abstand()
        Dim eng As Belegung() = Belegung.getBelegungen_Sparren(0.5)
        Assert.Equal(New Integer() {1, 2, 3}, Array.ConvertAll(eng, Function(b) b.Value))

        Dim mittel As Belegung() = Belegung.getBelegungen_Sparren(0.6)
        Assert.Equal(New Integer() {1, 2}, Array.ConvertAll(mittel, Function(b) b.Value))
        Assert.Equal("BL_TXT_JE_2_SPARREN", mittel(1).TextKey)

        Dim weit As Belegung() = Belegung.getBelegungen_Sparren(0.8)
        Assert.Single(weit)
        Assert.Equal("BL_TXT_JE_SPARREN", weit(0).TextKey)
    End Sub

    ''' <summary>
    ''' Eine Kopie ist gleich, aber eine eigene Instanz: Änderungen an ihr lassen den gemeinsamen
    ''' Eintrag unberührt.
    ''' </summary>
    <Fact>
    Public Sub Kopie_aendert_den_gemeinsamen_Eintrag_nicht()
        Dim kopie As Belegung = Belegung.JEDEN_ZWEITEN_SPARREN.Copy()
        Assert.True(Belegung.Equals(kopie, Belegung.JEDEN_ZWEITEN_SPARREN))
        kopie.Value = 5
        Assert.Equal(2, Belegung.JEDEN_ZWEITEN_SPARREN.Value)
    End Sub

End Class
