Imports Xunit

''' <summary>
''' Hersteller, die der Auswahlrahmen (FrmGestellsystem) anbietet, gewählt wie der Handler
''' comboGestellsystemHersteller_SelectedIndexChanged es tut: ihr Bildschirm entsteht, baut ihr
''' System (dialog.Gestellsystem), und dessen Modulfelder legen es in die Dachzeichnung
''' (GestellsystemHerstellerTest.Lege: 4 Module Kante an Kante, 4 Felder).
''' </summary>
Public Class X15HerstellerTest

    Private Shared Function WaehleImRahmen(Of T As PVscout.Dachzeichnung.BaseGestellsystem)(ByVal p_Flachdach As Boolean) As PVscout.Dachzeichnung.BaseGestellsystem
        Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
        dach.Dachart = If(p_Flachdach, Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dachart.SATTELDACH)
        dach.Dacheindeckung = If(p_Flachdach, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)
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
            Dim gewaehlt = Assert.IsType(Of T)(dialog.Gestellsystem)
            ' Lege legt sein eigenes Dach an
            ModPVscout.g_projekt.Daecherliste.Remove(dach)
            Return gewaehlt
        End Using
    End Function

    Private Shared Sub MitProjekt(ByVal p_Aktion As Action)
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            p_Aktion()
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

    <Fact>
    Public Sub Obrotor_aus_dem_Rahmen_legt_Schienen_auf_dem_Flachdach()
        MitProjekt(Sub()
                       Dim gewaehlt = WaehleImRahmen(Of PVscout.BaseGestellsystem.Obrotor)(True)
                       Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
                       ' die Mach1-Aufständerung legt je Modulfeld 4 Schienen: 4 Felder, 16 Schienen
                       Assert.Equal(16, GestellsystemHerstellerTest.Lege(gewaehlt, bedarf, True).Count)
                   End Sub)
    End Sub

    ' SelraRio: die Stützen-Zuordnung, die seine Modulprüfung liest, warf mit doppeltem Schlüssel
    ' "Trina 300". (Im Rahmen gewählt, zeigt seine Modulprüfung ein Meldungsfenster, sobald ein
    ' anderer Test die Moduldatenbank geladen hat: das Modul des Testdachs steht nicht darin.)
    <Fact>
    Public Sub SelraRio_Stuetzenzuordnung_ohne_doppelten_Schluessel()
        Assert.Equal("386666", ModDatenbankSelraRio.getZuordnungStuetze()("Trina 300"))
    End Sub

End Class
