Imports Xunit

''' <summary>
''' Issue 13: Calnovia im Schritt Gestellsystem (FrmGestellsystem) gewählt: die Seite
''' UserGestellsystemCalnovia bietet die Calnovia-Systeme des Dachs an, das gewählte System wird
''' beim OK (erstelleGestellsystemVonGUI(True), wie ModPVscout.Klone es ruft) gebaut und legt
''' seine Schienen (Rechnung wie GestellsystemHerstellerTest: 4 Module, 4 Felder, je 2 Schienen).
''' </summary>
Public Class Z4Test

    Private Shared Function WaehleCalnovia(ByVal p_Dach As PVscout.Dachzeichnung.DatenDachzeichnung, ByVal p_Typ As PVscout.Gestellsystem.Gestellsystemtyp, ByRef r_Typen As String()) As PVscout.Dachzeichnung.BaseGestellsystem
        p_Dach.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
        ModPVscout.g_projekt.Daecherliste.Add(p_Dach)
        ModPVscout.setzeSelektiertesDachID(p_Dach.ID)
        ' wie der Schritt "Dachhaken" ihn öffnet (UserSubNavItem.SetActive): mit dem Hauptfenster als
        ' Argument, dann seine Ereignisse angehängt (die ihm Dach, Modul und Projekt geben)
        Using l_Start As New W18Start(), hauptfenster As New FrmMain()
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
    ''' leer). Das AluGrid braucht die mitgelieferte Calnovia-Unterkonstruktion (wie X13GestellsystemTest).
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
    ''' Issue 14, LANDANEX im Schritt Gestellsystem: seine Seite hatte kein Layout (der Designer-Teil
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
