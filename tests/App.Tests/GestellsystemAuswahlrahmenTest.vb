Imports Xunit
Imports PVscout.Gestellsystem
Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Der Auswahlrahmen der Gestellsysteme (FrmGestellsystem, Schritt "Dachhaken"): Hersteller, Bildschirme, Calnovia.
''' </summary>
Public Class GestellsystemAuswahlrahmenTest
    ' Der Schritt "Dachhaken" (FrmGestellsystem) auf einem neuen Flachdach.
    ''' <summary>
    ''' Auf der Seite "Spitzenleistung" das Flachdach gewählt und die Seite verlassen, dann der Schritt "Dachhaken"
    ''' geöffnet (wie GestellsystemAuswahlrahmenTest: mit dem Hauptfenster, seine Ereignisse angehängt, setAktiv): die Herstellerliste war leer,
    ''' weil das neue Dach keine Eindeckung bekam (die Eindeckungsliste der Seite wurde nie gefüllt, der Leser las eine
    ''' zweite, leere Liste); nun hat das Dach Kiesschüttung, und Calnovia ist wählbar. In Deutschland (Breite 50) zeigt der
    ''' Dialog den Sonnenwinkel des Wintermittags (vorher 0, außerhalb 1 bis 90: der Dialog öffnete nicht).
    ''' </summary>
    <Fact>
    Public Sub Neues_Flachdach_bietet_Calnovia_im_Dialog_an()
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                ModPVscout.g_projekt.Standort.GeoBreite_grad = 50
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim seite = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    seite.setAktiv()
                    seite.rbpFlachdach.Checked = True
                    seite.setDeaktiv()
                    Dim dach As PVscout.Dachzeichnung.DatenDachzeichnung = ModPVscout.AktuelleDachzeichnung
                    ' der Leser der Seite gibt dem Dach die erste Flachdach-Eindeckung (vorher Nothing)
                    Assert.Equal(Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG, dach.Dacheindeckung)

                    Dim dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                    ModPVscout.addHandlerToWindowsForm(dialog)
                    dialog.setAktiv()
                    ' Calnovia steht in der Herstellerliste und zeigt gewählt seine Seite
                    dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.Calnovia)().Single()
                    Assert.Single(dialog.Controls.OfType(Of UserGestellsystemCalnovia)())
                    Assert.Equal(17D, dialog.numSonnenEinfallwinkel_grad.Value)
                    ModPVscout.removeHandlerToWindowsForm(dialog)
                    dialog.Dispose()
                End Using
            Finally
                gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Im Norden Norwegens (Breite 70) liegt die Wintermittagssonne unter dem Horizont (-3°, außerhalb 1 bis 90): der
    ''' Dialog öffnet trotzdem und zeigt den kleinsten Sonnenwinkel, 1°.
    ''' </summary>
    <Fact>
    Public Sub Sonnenwinkel_unter_dem_Horizont_oeffnet_den_Dialog_mit_1_Grad()
        Dim gewaehltesDach As Reflection.FieldInfo = GetType(ModPVscout).GetField("SelektiertesDachID", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Dim gewaehltesDachVorher As Object = gewaehltesDach.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
                ModPVscout.g_projekt.Standort.GeoBreite_grad = 70
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("PVGenerator", False)
                    Dim seite = DirectCast(hauptfenster.AktivesModul, UserGeneratorDaten)
                    seite.setAktiv()
                    seite.rbpFlachdach.Checked = True
                    seite.setDeaktiv()

                    Dim dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
                    ModPVscout.addHandlerToWindowsForm(dialog)
                    dialog.setAktiv()
                    Assert.Equal(1D, dialog.numSonnenEinfallwinkel_grad.Value)
                    ModPVscout.removeHandlerToWindowsForm(dialog)
                    dialog.Dispose()
                End Using
            Finally
                gewaehltesDach.SetValue(Nothing, gewaehltesDachVorher)
            End Try
        End Using
    End Sub

    ' Der Auswahlrahmen der Gestellsysteme (FrmGestellsystem): die Hersteller, die er für ein Dach
    ' anbietet (GestellsystemManager.getAlleGestellsystemHersteller), und ihre Bildschirme, die er
    ' beim Wählen aus TypeGestellsystemGUI per Reflection erzeugt.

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

    ' Im laufenden Programm: das Verschattungshindernis (Störobjekt) auf der Dachzeichnung; die
    ' Bildschirme der Hersteller im Auswahlrahmen der Gestellsysteme.

    ''' <summary>
    ''' Die Hersteller, die der Auswahlrahmen des Schritts Dachhaken für ein Kies-Flachdach und ein Ziegel-Satteldach
    ''' listet (FrmGestellsystem.initGestellsysteme: GestellsystemManager.getAlleGestellsystemHersteller); für jeden findet die
    ''' Zeile des Rahmens, die den Bildschirm des gewählten Herstellers anlegt (comboGestellsystemHersteller_SelectedIndexChanged:
    ''' Activator.CreateInstance des Typs, den TypeGestellsystemGUI nennt), einen IUserGestellsystemTyp. Gelistet sind alle
    ''' Hersteller, deren Klasse und Bildschirm gebaut werden (Welvotia nur mit Garleren-Modulen; Minovio, dessen
    ''' TypeGestellsystemGUI wirft, und Fenrimex nicht).
    ''' </summary>
    <Fact>
    Public Sub Auswahlrahmen_findet_den_Bildschirm_jedes_gelisteten_Herstellers()
        Dim gesehen As New HashSet(Of String)
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            For Each hersteller In PVscout.Gestellsystem.GestellsystemManager.getAlleGestellsystemHersteller(Galnelio.Typ.Dachart.FLACHDACH, Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG).Concat(
                                   PVscout.Gestellsystem.GestellsystemManager.getAlleGestellsystemHersteller(Galnelio.Typ.Dachart.SATTELDACH, Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE))
                Using bildschirm = CType(CType(Activator.CreateInstance(hersteller.TypeGestellsystemGUI), Galnelio.IUserGestellsystemTyp).MainControl, Control)
                    Assert.IsType(hersteller.TypeGestellsystemGUI, bildschirm)
                End Using
                gesehen.Add(hersteller.GetType().Name)
            Next
        Finally
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
        Assert.Equal({"Calnovia", "elmenia", "IXRATEC", "LANDANEX", "LANNELIA", "Lanvotra", "MelvaTo_OneFitsAll", "MiveTro", "Obrotor", "RallaTix", "Renvotro", "SelraRio", "Velterex", "welvinex", "Zenlalio"},
                     gesehen.OrderBy(Function(n) n, StringComparer.OrdinalIgnoreCase).ToArray())
    End Sub

    ' Calnovia im Schritt Gestellsystem (FrmGestellsystem) gewählt: die Seite
    ' UserGestellsystemCalnovia bietet die Calnovia-Systeme des Dachs an, das gewählte System wird
    ' beim OK (erstelleGestellsystemVonGUI(True), wie ModPVscout.Klone es ruft) gebaut und legt
    ' seine Schienen (Rechnung wie GestellsystemHerstellerTest: 4 Module, 4 Felder, je 2 Schienen).

    Private Shared Function WaehleCalnovia(ByVal p_Dach As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_Typ As PVscout.Gestellsystem.Gestellsystemtyp, ByRef r_Typen As String()) As PVscout.Dachzeichnung.BaseGestellsystem
        p_Dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
        ModPVscout.g_projekt.Daecherliste.Add(p_Dach)
        ModPVscout.setzeSelektiertesDachID(p_Dach.ID)
        ' wie der Schritt "Dachhaken" ihn öffnet (UserSubNavItem.SetActive): mit dem Hauptfenster als
        ' Argument, dann seine Ereignisse angehängt (die ihm Dach, Modul und Projekt geben)
        Using l_Start As New Programmstart(), hauptfenster As New FrmMain()
            ModPVscout.g_dlgMain = hauptfenster
            hauptfenster.initialisieren()
            Dim dialog = CType(Activator.CreateInstance(GetType(FrmGestellsystem), hauptfenster), FrmGestellsystem)
            ModPVscout.addHandlerToWindowsForm(dialog)
            dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.Calnovia)().Single()
            Dim seite = dialog.Controls.OfType(Of UserGestellsystemCalnovia)().Single()
            Assert.Contains(seite.comboGestellsystemTyp, seite.Controls.Cast(Of System.Windows.Forms.Control)())
            r_Typen = seite.comboGestellsystemTyp.Items.Cast(Of Object)().Select(Function(t) t.ToString()).ToArray()
            seite.comboGestellsystemTyp.SelectedItem = p_Typ
            WaehleCalnovia = seite.erstelleGestellsystemVonGUI(True)
            ModPVscout.removeHandlerToWindowsForm(dialog)
            dialog.Dispose()
        End Using
    End Function

    ''' <summary>
    ''' Flachdach mit Kiesschüttung: die Seite bietet die Calnovia-Flachdachsysteme an (ihre Liste
    ''' war leer, so baute OK immer die Aufständerung); AluGrid gewählt, legt das AluGrid seine
    ''' Schienen und füllt die Stückliste (sie warf NullReference: die Tabelle der Modulauflager war
    ''' leer). Das AluGrid braucht die mitgelieferte Calnovia-Unterkonstruktion (wie GestellsystemAuswahlrahmenTest).
    ''' </summary>
    <Fact>
    Public Sub Calnovia_AluGrid_im_Dialog_gewaehlt_legt_seine_Schienen()
        Dim ordner As String = IO.Path.Combine(IO.Path.GetTempPath(), "Z4Test_" & Guid.NewGuid().ToString("N"))
        Dim vorherPfad As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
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
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.FLACHDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.KIESSCHUETTUNG
            Dim typen As String() = Nothing

            Dim gewaehlt = WaehleCalnovia(dach, PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ALUGRID, typen)

            Assert.Equal({"Calnovia Aufständerung", "Calnovia AluGrid", "Calnovia AluGrid Plus", "Calnovia AluGrid 100", "Calnovia AluGrid 100 Plus"}, typen)
            Assert.IsType(Of PVscout.Gestellsystem.Calnovia.AluGrid)(gewaehlt.IGestellsystem)
            ModPVscout.g_projekt = New Projekt()
            Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
            Assert.Equal(8, GestellsystemHerstellerTest.Lege(gewaehlt, bedarf, True).Count)
            ' die Stückliste, wie die Dachzeichnung sie nach dem Legen bekommt (zusaetzlicheInformationenSpeichern):
            ' je Mittelklemme ein Modulauflager des Winkels (10°, keine Wahl getroffen), AG-MA10
            Dim gelegt = ModPVscout.getAktuellesDach()
            gelegt.BedarfsListe = bedarf
            Dim liste As Galnelio.Stueckliste.BillOfMaterials = Nothing
            CType(gelegt.BaseGestellsystem, PVscout.BaseGestellsystem.Calnovia).berechneStueckliste(gelegt, -1, liste)
            Dim auflager = liste.Items.Single(Function(i) i.Artikel.Artikelnummer = "AG-MA10")
            Assert.True(bedarf.AnzahlMittelklemmen_St > 0)
            Assert.Equal(CDec(bedarf.AnzahlMittelklemmen_St), auflager.Anzahl)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", vorherPfad)
            ModDatenbankCalnovia.resetDatenbanken()
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
            If IO.Directory.Exists(ordner) Then IO.Directory.Delete(ordner, True)
        End Try
    End Sub

    ''' <summary>
    ''' Ziegel-Satteldach: nur die Schrägdachsysteme stehen zur Wahl (die Seite listete fest auch
    ''' Aufständerung und AluGrid, die auf dem Schrägdach nicht gehen); Zweilagig gewählt, baut OK
    ''' das zweilagige Klemmsystem.
    ''' </summary>
    <Fact>
    Public Sub Calnovia_auf_dem_Schraegdach_bietet_nur_Schraegdachsysteme()
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
            dach.DachNeigung_grad = 30
            Dim typen As String() = Nothing

            Dim gewaehlt = WaehleCalnovia(dach, PVscout.Gestellsystem.GestellsystemManager.CALNOVIA_ZWEILAGIG, typen)

            Assert.Equal({"Calnovia Einlagig", "Calnovia Zweilagig", "Calnovia Fix Z"}, typen)
            Assert.IsType(Of PVscout.Gestellsystem.Calnovia.ZweilaigigesKlemmsystem)(gewaehlt.IGestellsystem)
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

    ''' <summary>
    ''' LANDANEX im Schritt Gestellsystem: seine Seite hatte kein Layout (der Designer-Teil
    ''' deklariert die Steuerelemente nur), seine Typen kamen aus einer nachgeschriebenen Liste ohne den
    ''' Ausschluss für Welleternit (initGestellsystemTyp). Welleternit-Satteldach: die Typliste steht auf
    ''' der Seite, ohne das Einlegesystem einlagig; Klemmen zweilagig gewählt, baut OK das zweilagige
    ''' Klemmsystem mit dem Listenplatz als Typnummer.
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Seite_bietet_die_Typen_des_Dachs_und_baut_den_gewaehlten()
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFirma = ModPVscout.c_FirmenEinstellungen
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.c_FirmenEinstellungen = New FirmenEinstellungen("", "", False, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, New FirmenEinstellungen.FarbEinstellung())
            Dim dach As New PVscout.Dachzeichnung.DatenDachzeichnung()
            dach.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            dach.Dacheindeckung = Galnelio.Typ.Dacheindeckung.WELLETERNIT
            dach.DachNeigung_grad = 30
            dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
            ModPVscout.g_projekt.Daecherliste.Add(dach)
            ModPVscout.setzeSelektiertesDachID(dach.ID)
            Using dialog As New FrmGestellsystem()
                dialog.Dachart = dach.Dachart
                dialog.PVModul = dach.PVModul
                dialog.Projekt = ModPVscout.g_projekt
                dialog.setAktiv()
                dialog.comboGestellsystemHersteller.SelectedItem = dialog.comboGestellsystemHersteller.Items.OfType(Of PVscout.BaseGestellsystem.LANDANEX)().Single()
                Dim seite = dialog.Controls.OfType(Of LANDANEX.GUI.UserGestellsystem)().Single()
                Assert.Contains(seite.comboGestellsystemTyp, seite.Controls.Cast(Of System.Windows.Forms.Control)())
                Assert.Equal({"Landanex Klemmen Einlagig", "Landanex Klemmen Zweilagig", "Landanex Einlegeklemmsystem Zweilagig"},
                             seite.comboGestellsystemTyp.Items.Cast(Of Object)().Select(Function(t) t.ToString()).ToArray())
                seite.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.LANDANEX_KLEMMEN_ZWEILAGIG

                Dim gewaehlt = CType(seite.erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.LANDANEX)

                Assert.IsType(Of LANDANEX.Gestellsystem.KlemmsystemZweilagig)(gewaehlt.IGestellsystem)
                Assert.Equal(2, gewaehlt.Typnummer)
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.c_FirmenEinstellungen = vorherFirma
        End Try
    End Sub

End Class
