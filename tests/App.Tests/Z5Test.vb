Imports Xunit

''' <summary>
''' Issue 14, Renvotro im Auswahlrahmen gewählt (wie X14HerstellerTest für elmenia und Zenlalio): sein
''' Bildschirm füllt die Schienenlisten aus Schienentyp.GetSchienentypen (die drei Typen unter den
''' Datenbank-Schlüsseln, die der Typ nennt), baut das einlagige System, dessen Modulfelder legen die Schienen.
''' Rechnung wie GestellsystemHerstellerTest: 4 Module Kante an Kante sind 4 Felder, je 2 Schienen.
''' </summary>
Public Class Z5Test

    <Fact>
    Public Sub Renvotro_im_Rahmen_gewaehlt_legt_Schienen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Dim basis = X14HerstellerTest.Waehle(Of PVscout.BaseGestellsystem.Renvotro)()
        Assert.IsType(Of Renvotro.Gestellsystem.EinlagigesKlemmsystem)(basis.IGestellsystem)
        Assert.Equal(8, GestellsystemHerstellerTest.Lege(basis, bedarf).Count)
    End Sub

End Class
