Imports PVscout.Gestellsystem
Imports Xunit

''' <summary>
''' Der Auswahlrahmen der Gestellsysteme (FrmGestellsystem): die Hersteller, die er für ein Dach
''' anbietet (GestellsystemManager.getAlleGestellsystemHersteller), und ihre Bildschirme, die er
''' beim Wählen aus TypeGestellsystemGUI per Reflection erzeugt.
''' </summary>
Public Class X13GestellsystemTest

    ''' <summary>
    ''' Ziegel-Satteldach und Flachdach mit Kiesschüttung: jeder Hersteller, dessen Bildschirm
    ''' gebaut wird, wird angeboten (Fenrimex hat keine Gestellklasse im Manager, Minovio ist nur für
    ''' Fassaden und sein TypeGestellsystemGUI wirft; Garleren nur mit Garleren-Modulen); jeder
    ''' angebotene nennt einen Bildschirm, der IUserGestellsystemTyp ist und einen öffentlichen
    ''' Konstruktor ohne Argumente hat, wie Activator.CreateInstance im Rahmen ihn braucht.
    ''' </summary>
    <Fact>
    Public Sub Auswahlrahmen_bietet_jeden_Hersteller_mit_Bildschirm_an()
        Dim schraeg = GestellsystemManager.getAlleGestellsystemHersteller(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE)
        Dim flach = GestellsystemManager.getAlleGestellsystemHersteller(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG)

        Assert.Equal({"LANDANEX", "MelvaTo_OneFitsAll", "Calnovia", "RallaTix", "Velterex", "LANNELIA", "Lanvotra", "MiveTro", "IXRATEC", "welvinex", "Renvotro", "Zenlalio", "elmenia"},
                     schraeg.Select(Function(g) g.GetType().Name).ToArray())
        Assert.Equal({"LANDANEX", "MelvaTo_OneFitsAll", "Calnovia", "Velterex", "MiveTro", "IXRATEC", "SelraRio", "Obrotor", "Renvotro", "Zenlalio", "elmenia"},
                     flach.Select(Function(g) g.GetType().Name).ToArray())
        For Each basis In schraeg.Concat(flach)
            Dim typ As Type = basis.TypeGestellsystemGUI
            Assert.True(GetType(Galnelio.IUserGestellsystemTyp).IsAssignableFrom(typ), typ.FullName)
            Assert.NotNull(typ.GetConstructor(Type.EmptyTypes))
        Next
    End Sub

    ''' <summary>
    ''' Calnovia auf einem Flachdach mit Kiesschüttung (GestellsystemManager.erzeugeGestellsystem):
    ''' die AluGrid-Aufständerung, denn getMoeglicheTypen führt sie nun; ihre Modulfelder legen die
    ''' Schienen in die Dachzeichnung. Dazu braucht das AluGrid das Windblech seines Winkels (Tabelle
    ''' AluGrid_WindsafeBleche) und dessen Artikel aus der mitgelieferten Calnovia-Unterkonstruktion
    ''' (Datenbank_Calnovia_Unterkonstruktion.dat, aus dem Datenbankordner der Anwenderdaten gelesen).
    ''' Rechnung wie GestellsystemHerstellerTest: 4 Module Kante an Kante sind 4 Felder, je 2 Schienen.
    ''' </summary>
    <Fact>
    Public Sub Calnovia_AluGrid_legt_auf_dem_Flachdach_seine_Schienen()
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "X13GestellsystemTest_" & Guid.NewGuid().ToString("N"))
        Dim vorherPfad As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ordner)
            Dim datenbank As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
            IO.Directory.CreateDirectory(datenbank)
            Dim quelle As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
            Do Until IO.File.Exists(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/Datenbank_Calnovia_Unterkonstruktion.dat"))
                quelle = quelle.Parent
            Loop
            IO.File.Copy(IO.Path.Combine(quelle.FullName, "008_Galnelio/data/Datenbank/Datenbank_Calnovia_Unterkonstruktion.dat"), datenbank & "Datenbank_Calnovia_Unterkonstruktion.dat")
            ModDatenbankCalnovia.resetDatenbanken()
            ModPVscout.g_projekt = New Projekt()

            Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
            Dim schienen = GestellsystemHerstellerTest.Lege(New PVscout.BaseGestellsystem.Calnovia(), bedarf, True)

            Dim dach = ModPVscout.getAktuellesDach()
            Assert.IsType(Of PVscout.Gestellsystem.Calnovia.AluGrid)(dach.BaseGestellsystem.IGestellsystem)
            Assert.Equal(8, schienen.Count)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorherPfad)
            ModDatenbankCalnovia.resetDatenbanken()
            ModPVscout.g_projekt = vorherProjekt
            If IO.Directory.Exists(ordner) Then IO.Directory.Delete(ordner, True)
        End Try
    End Sub

    ''' <summary>
    ''' Das Schrägdach-System des Rahmens selbst: der Dialog (FrmGestellsystem) bietet für ein
    ''' Ziegel-Satteldach den Hersteller Galnelio an; gewählt, baut sein Bildschirm
    ''' (UserGestellsystemDummy) das einlagige Klemmsystem (MelvaTo_OneFitsAll), und dessen
    ''' Modulfelder legen die Schienen. Rechnung wie GestellsystemHerstellerTest: 4 Felder, je 2 Schienen.
    ''' </summary>
    <Fact>
    Public Sub Galnelio_Einlagig_aus_dem_Dialog_legt_Schienen_auf_dem_Schraegdach()
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            Dim gewaehlt As PVscout.Dachzeichnung.BaseGestellsystem
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                dialog.setAktiv()
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)().Single()
                Assert.Single(dialog.Controls.OfType(Of UserGestellsystemDummy)())
                gewaehlt = Assert.IsType(Of PVscout.BaseGestellsystem.MelvaTo_OneFitsAll)(dialog.Gestellsystem)
            End Using

            Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
            Assert.Equal(8, GestellsystemHerstellerTest.Lege(gewaehlt, bedarf).Count)
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

End Class
