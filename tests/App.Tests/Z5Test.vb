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

    ''' <summary>
    ''' Flachdach, System des Herstellers wie GestellsystemManager.erzeugeGestellsystem es wählt (der Weg des
    ''' Auswahlrahmens): Renvotro baut das Triton Ost-West, Zenlalio das TRICF duo Süd, nicht das einlagige
    ''' Schrägdach-System (die Arten beider Hersteller trugen alle denselben leeren Textschlüssel und waren
    ''' so alle gleich). Modul 1700 x 990 mm: Triton nimmt Modulbreiten von 950 bis 1000 mm ohne Rückfrage.
    ''' </summary>
    <Fact>
    Public Sub Flachdach_baut_das_aufgestaenderte_System_des_Herstellers()
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Dim erzeuge = GetType(PVscout.Gestellsystem.GestellsystemManager).GetMethod("erzeugeGestellsystem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
            For Each paar In {Tuple.Create(Of PVscout.Dachzeichnung.BaseGestellsystem, Type)(New PVscout.BaseGestellsystem.Renvotro(), GetType(Renvotro.Gestellsystem.TritonOstWestAufstaenderung)),
                              Tuple.Create(Of PVscout.Dachzeichnung.BaseGestellsystem, Type)(New PVscout.BaseGestellsystem.Zenlalio(), GetType(PVscout.Gestellsystem.Zenlalio.TRICFduoSuedAufstaenderung))}
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.Dachart = Galnelio.Typ.Dachart.FLACHDACH
                daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG
                daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 1700D, .Breite_mm = 990D, .Dicke_mm = 35D}
                Dim args As Object() = {paar.Item1, daten}
                erzeuge.Invoke(Nothing, args)
                Assert.IsType(paar.Item2, CType(args(0), PVscout.Dachzeichnung.BaseGestellsystem).IGestellsystem)
            Next
        Finally
            ModPVscout.g_projekt = vorherProjekt
        End Try
    End Sub

End Class
