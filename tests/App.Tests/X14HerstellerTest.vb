Imports Xunit

''' <summary>
''' Hersteller, die der Auswahlrahmen (FrmGestellsystem) anbietet, im Rahmen gewählt wie sein
''' Auswahl-Handler es tut (comboGestellsystemHersteller_SelectedIndexChanged): ihr Bildschirm baut
''' ihr System, und dessen Modulfelder legen die Schienen (GestellsystemHerstellerTest.Lege).
''' Rechnung wie GestellsystemHerstellerTest: 4 Module Kante an Kante sind 4 Felder, je 2 Schienen.
''' </summary>
Public Class X14HerstellerTest

    ''' <summary>Wählt den Hersteller vom Typ T im Rahmen für ein Ziegel-Satteldach 30°; gibt das System des Rahmens.</summary>
    Friend Shared Function Waehle(Of T As PVscout.Dachzeichnung.BaseGestellsystem)() As T
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_projekt.GelaendeKategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2
            ModPVscout.g_projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            dach.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                dialog.setAktiv()
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of T)().Single()
                Return Assert.IsType(Of T)(dialog.Gestellsystem)
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Function

    <Fact>
    Public Sub elmenia_im_Rahmen_gewaehlt_legt_Schienen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Assert.Equal(8, GestellsystemHerstellerTest.Lege(Waehle(Of PVscout.BaseGestellsystem.elmenia)(), bedarf).Count)
    End Sub

    <Fact>
    Public Sub Zenlalio_im_Rahmen_gewaehlt_legt_Schienen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Assert.Equal(8, GestellsystemHerstellerTest.Lege(Waehle(Of PVscout.BaseGestellsystem.Zenlalio)(), bedarf).Count)
    End Sub

    ' Velterex: der Rahmen baut auf dem Schrägdach Metasole oder Variosole (nicht Console, das
    ' Flachdach-System); gelegt wird es nicht: GestellsystemManager.erzeugeGestellsystem hat keinen
    ' Velterex-Zweig, seine Systeme rechnet die externe Velterex-DLL (BerechnungsModus.ExterneDLLVelterex).
    <Fact>
    Public Sub Velterex_im_Rahmen_gewaehlt_baut_ein_Schraegdachsystem()
        Dim art = Waehle(Of PVscout.BaseGestellsystem.Velterex)().GestellsystemArtAufDach
        Assert.Contains(art, {Ixdalio.Typ.GestellsystemArt.METASOLE, Ixdalio.Typ.GestellsystemArt.VARIOSOLE})
    End Sub

End Class
