Imports Xunit

''' <summary>
''' Issue 14, Hersteller LANDANEX im Auswahlrahmen gewählt (wie X14HerstellerTest für elmenia und
''' Zenlalio): sein Bildschirm baut das Einlegesystem einlagig (GestellsystemHerstellerTest legt nur
''' das Klemmsystem des Vorgabe-Wegs), dessen Modulfelder legen die Schienen.
''' Rechnung wie GestellsystemHerstellerTest: 4 Module Kante an Kante sind 4 Felder, je 2 Schienen.
''' </summary>
Public Class Y14Test

    <Fact>
    Public Sub LANDANEX_im_Rahmen_gewaehlt_legt_Schienen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Dim basis = X14HerstellerTest.Waehle(Of PVscout.BaseGestellsystem.LANDANEX)()
        Assert.IsType(Of LANDANEX.Gestellsystem.EinlegesystemEinlagig)(basis.IGestellsystem)
        Assert.Equal(8, GestellsystemHerstellerTest.Lege(basis, bedarf, False, True).Count)
    End Sub

End Class
