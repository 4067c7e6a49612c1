Imports System.Linq
Imports System.Windows.Forms
Imports Xunit
Imports System.Drawing
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data

''' <summary>
''' elmenia: Maske, Variante des gewählten Typs, Schienen, Stückliste.
''' </summary>
Public Class ElmeniaTest
    ' Die Maske von elmenia im Auswahlrahmen (FrmGestellsystem, Ziegel-Satteldach 30°, die
    ' mitgelieferten elmenia-Tabellen wie in HerstellertabellenTest): die Registerkarten (initRegisterkarte) zeigen die Eingabe mit der
    ' Schienenwahl, die andere Karte die Auslastung.
    ''' <summary>Die Eingabe liegt vorn, ihre untere Schienenwahl ist sichtbar und hält die Schienentypen der Tabelle.</summary>
    <Fact>
    Public Sub Eingabe_mit_Schienenwahl_sichtbar()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.elmenia, elmenia.GUI.UserGestellsystemAuslastung)("elmenia",
            Sub(b)
                b.FindForm().Show()
                Assert.Same(b.CTRL_BelegungsplanMitSparrenAnzeige, b.cbSchieneUnten.Parent)
                Assert.True(b.cbSchieneUnten.Visible)
                Assert.Equal(3, b.cbSchieneUnten.Items.Count)
                Assert.Equal(0, b.PanelInhalt.Controls.GetChildIndex(b.CTRL_BelegungsplanMitSparrenAnzeige))
            End Sub,
            Sub() ModDatenbankElmenia.getDatabase_elmeniaSchienentyp().Clear())
    End Sub

    ''' <summary>Die zweite Karte zeigt die Auslastung, die erste wieder die Eingabe.</summary>
    <Fact>
    Public Sub Karten_wechseln_die_Seite()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.elmenia, elmenia.GUI.UserGestellsystemAuslastung)("elmenia",
            Sub(b)
                b.FindForm().Show()
                b.userRegisterkarten.selectRegisterkarte(b.userRegisterkarten.getID(1))
                Assert.True(b.CTRL_Auslastung.Visible)
                Assert.Equal(0, b.PanelInhalt.Controls.GetChildIndex(b.CTRL_Auslastung))
                b.userRegisterkarten.selectRegisterkarte(b.userRegisterkarten.getID(0))
                Assert.True(b.cbSchieneUnten.Visible)
                Assert.Equal(0, b.PanelInhalt.Controls.GetChildIndex(b.CTRL_BelegungsplanMitSparrenAnzeige))
            End Sub,
            Sub() ModDatenbankElmenia.getDatabase_elmeniaSchienentyp().Clear())
    End Sub

    ' Die Hersteller im Auswahlrahmen (FrmGestellsystem) wie im laufenden Programm.

    ''' <summary>
    ''' elmenia: OK (erstelleGestellsystemVonGUI) gibt dem Dach die Variante des gewählten Typs (vorher das blanke System
    ''' ohne IGestellsystem: keine Schienen): einlagig mit dem Haken U 50/20/2 und der unteren Schienenwahl legt 4 Module mit
    ''' 8 Schienen; zweilagig trägt die obere Wahl die Module, die untere ist der Grundträger.
    ''' </summary>
    <Fact>
    Public Sub Elmenia_OK_baut_die_Variante_des_gewaehlten_Typs()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.elmenia, elmenia.GUI.UserGestellsystemAuslastung)("elmenia",
            Sub(b)
                b.cbSchieneOben.SelectedIndex = 0
                b.cbSchieneUnten.SelectedIndex = 1
                Dim neu = DirectCast(CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.elmenia)
                Dim einlagig = Assert.IsType(Of PVscout.Gestellsystem.elmenia.Einlagig)(neu.IGestellsystem)
                Assert.Equal("U 50/20/2", einlagig.Befestigungsmittel.Artikelnummer)
                Assert.Same(b.cbSchieneUnten.SelectedItem, einlagig.Schienentyp)
                Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
                Assert.Equal(8, GestellsystemHerstellerTest.Lege(neu, bedarf, False, True).Count)
                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ELMENIA_ZWEILAGIG
                Dim zwei = DirectCast(CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.elmenia)
                Dim zweilagig = Assert.IsType(Of PVscout.Gestellsystem.elmenia.Zweilagig)(zwei.IGestellsystem)
                Assert.Same(b.cbSchieneOben.SelectedItem, zweilagig.ModulTraegerschienentyp)
                Assert.Same(b.cbSchieneUnten.SelectedItem, zweilagig.GrundTraegerschienentyp)
            End Sub, AddressOf LandanexTest.LeereElmenia)
    End Sub

    ' Die Stücklisten von LANDANEX, Zenlalio und elmenia mit verschalteten Modulen.

    ''' <summary>
    ''' elmenia einlagig mit der unteren Schienenwahl Step 100 (LandanexTest): die Stückliste hat den Haken U 50/20/2 und die
    ''' Schiene Step 100 6000, eine Stange von 6 m für die acht Schienen von 460 mm.
    ''' </summary>
    <Fact>
    Public Sub Elmenia_Stueckliste_mit_Schiene_und_Haken()
        HerstellertabellenTest.MitTabellen(Of PVscout.BaseGestellsystem.elmenia, elmenia.GUI.UserGestellsystemAuslastung)("elmenia",
            Sub(b)
                b.cbSchieneUnten.SelectedIndex = 1
                Dim l_Liste = HerstellerStueckliste.StuecklisteAufDach(CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True))
                Dim l_Schiene = l_Liste.Items.Single(Function(i) TypeOf i.Artikel Is elmenia.Artikel.Schiene)
                Assert.Equal("Step 100 6000", l_Schiene.Artikel.Artikelnummer)
                Assert.Equal(6D, l_Schiene.Anzahl)
                Assert.Equal("U 50/20/2", l_Liste.Items.Single(Function(i) TypeOf i.Artikel Is elmenia.Artikel.Haken).Artikel.Artikelnummer)
            End Sub,
            Sub()
                ModDatenbankElmenia.getDatabase_elmeniaSchienentyp().Clear()
                ModDatenbankElmenia.getDatabaseSchieneelmenia().Clear()
                ModDatenbankElmenia.getDatabaseHakenelmenia().Clear()
            End Sub)
    End Sub

    ' Hersteller, die der Auswahlrahmen (FrmGestellsystem) anbietet, im Rahmen gewählt wie sein
    ' Auswahl-Handler es tut (comboGestellsystemHersteller_SelectedIndexChanged): ihr Bildschirm baut
    ' ihr System, und dessen Modulfelder legen die Schienen (GestellsystemHerstellerTest.Lege).
    ' Rechnung wie GestellsystemHerstellerTest: 4 Module Kante an Kante sind 4 Felder, je 2 Schienen.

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

    ''' <summary>
    ''' Böengeschwindigkeitsdruck in Deutschland, Geländekategorie I, Gebäude unter 2 m: der Wert an der Grenze 2 m
    ''' (kein Zweig passte, der Druck war 0 und mit ihm die Horizontallast).
    ''' </summary>
    <Fact>
    Public Sub elmenia_Boeendruck_Kategorie_I_unter_2_m_ist_der_Wert_bei_2_m()
        Dim vorherProjekt = ModPVscout.g_projekt
        Try
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_projekt.Standort.IDKontinent = "EU"
            ModPVscout.g_projekt.Standort.IDLand = "DE"
            Dim l_system As New PVscout.Gestellsystem.elmenia.Einlagig()
            Dim l_zone As New Galnelio.Standort.Typ.Windlastzone("WLZ_2", 2)
            Dim l_kategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_0
            Dim l_bei2m As Double = l_system.getBoeengeschwindigkeitsdruck(2, l_zone, l_kategorie, Nothing)
            Assert.Equal(0.747, l_bei2m, 3)
            Assert.Equal(l_bei2m, l_system.getBoeengeschwindigkeitsdruck(1.5, l_zone, l_kategorie, Nothing))
        Finally
            ModPVscout.g_projekt = vorherProjekt
        End Try
    End Sub

End Class
