Imports Xunit

''' <summary>
''' Issue 15 im Auswahlrahmen (FrmGestellsystem), gewählt wie sein Auswahl-Handler es tut
''' (comboGestellsystemHersteller_SelectedIndexChanged): MiveTro auf dem Ziegel-Satteldach, Obrotor auf
''' dem Trapezblech-Satteldach (nur dort bietet der Rahmen Obrotor auf einem Schrägdach an). Gelegt wie
''' GestellsystemHerstellerTest.Lege (4 Module Kante an Kante, 4 Felder).
''' </summary>
Public Class Z5bTest

    <Fact>
    Public Sub MiveTro_im_Rahmen_gewaehlt_legt_Schienen_und_Endklemmen()
        Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
        Dim basis = X14HerstellerTest.Waehle(Of PVscout.BaseGestellsystem.MiveTro)()
        Assert.IsType(Of PVscout.Gestellsystem.MiveTro.EinlagigesKlemmsystem)(basis.IGestellsystem)
        ' je Feld 2 Schienen und 4 Endklemmen
        Assert.Equal(8, GestellsystemHerstellerTest.Lege(basis, bedarf).Count)
        Assert.Equal(16, bedarf.AnzahlEndklemmen_St)
    End Sub

    ''' <summary>
    ''' Obrotor auf dem Schrägdach ist das Trapez-System (GestellsystemManager.erzeugeGestellsystem: Mach 1
    ''' nur auf dem Flachdach, X15HerstellerTest). Sein Modulfeld legt Schienen nur nach den beiden
    ''' Nachweisen (Befestiger, Schiene), die das Obrotor-System des Dachs lesen (Obrotor.5: es stand unter
    ''' dem Namen des gelegten IGestellsystem, NullReference). Der Nachweis rechnet mit dem Winddruck aus der
    ''' manuellen Windgeschwindigkeit des Projekts (25 m/s).
    ''' </summary>
    <Fact>
    Public Sub Obrotor_auf_dem_Trapezdach_ist_das_Trapez_System_und_fuehrt_seine_Nachweise()
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Windgeschwindigkeit_Manuell = 25D
            ModPVscout.g_projekt.SchneelastAmBoden_Manuell = 0.85D
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            Dim basis As PVscout.BaseGestellsystem.Obrotor
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                dialog.setAktiv()
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.Obrotor)().Single()
                basis = Assert.IsType(Of PVscout.BaseGestellsystem.Obrotor)(dialog.Gestellsystem)
            End Using
            Assert.IsType(Of PVscout.Gestellsystem.Obrotor.Trapez)(basis.IGestellsystem)
            ModPVscout.g_projekt.Daecherliste.Remove(dach)

            Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
            Assert.NotNull(GestellsystemHerstellerTest.Lege(basis, bedarf))
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

End Class
