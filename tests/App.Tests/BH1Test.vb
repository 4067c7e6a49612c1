Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
Imports Galnelio.Dachzeichnung
Imports Galnelio.Dachzeichnung.Data
Imports Xunit

''' <summary>
''' Issue 14/13, Welle 17 (bh1): die Hersteller der Gruppe A im Auswahlrahmen (FrmGestellsystem) wie im laufenden Programm.
''' </summary>
Public Class BH1Test

    Private Shared Sub LeereElmenia()
        ModDatenbankElmenia.getDatabase_elmeniaSchienentyp().Clear()
        ModDatenbankElmenia.getDatabaseHakenelmenia().Clear()
    End Sub

    ''' <summary>
    ''' elmenia: OK (erstelleGestellsystemVonGUI) gibt dem Dach die Variante des gewählten Typs (vorher das blanke System
    ''' ohne IGestellsystem: keine Schienen): einlagig mit dem Haken U 50/20/2 und der unteren Schienenwahl legt 4 Module mit
    ''' 8 Schienen; zweilagig trägt die obere Wahl die Module, die untere ist der Grundträger.
    ''' </summary>
    <Fact>
    Public Sub Elmenia_OK_baut_die_Variante_des_gewaehlten_Typs()
        AC1Test.MitTabellen(Of PVscout.BaseGestellsystem.elmenia, elmenia.GUI.UserGestellsystemAuslastung)("elmenia",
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
            End Sub, AddressOf LeereElmenia)
    End Sub

    ''' <summary>
    ''' Die Haken je m² der Statik (getHakenProQmTheoretisch) eines LANDANEX-Modulfelds auf einem Trapezblechdach aus 2
    ''' Modulen 1,0 x 1,7 m hochkant: einlagig ein Befestiger je 0,7 m Modulbreite (1,0 / 0,7 / 1,7 m² = 0,840), zweilagig
    ''' nur je volle 0,7 m (Floor(1,43) = 1, 1 / 1,7 m² = 0,588).
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Trapezblech_Haken_je_m2_einlagig_und_zweilagig()
        Assert.Equal(0.8403, HakenProQm(Galnelio.Typ.Gestellsystem.EinlagigesKlemmsystem), 4)
        Assert.Equal(0.5882, HakenProQm(Galnelio.Typ.Gestellsystem.ZweilagigesKlemmsystem), 4)
    End Sub

    Private Shared Function HakenProQm(ByVal p_Art As Galnelio.Typ.Gestellsystem) As Double
        Using fenster As New Form()
            Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
            daten.Dachart = Galnelio.Typ.Dachart.SATTELDACH
            daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.TRAPEZBLECH
            daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
            daten.DachNeigung_grad = 30
            daten.PVModul = New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Laenge_mm = 1700D, .Breite_mm = 1000D, .Dicke_mm = 35D}
            Dim basis As New PVscout.BaseGestellsystem.LANDANEX()
            basis.erzeugeIGestellsystem(p_Art, daten.PVModul, 0.5D, 0.85D, 30D, daten.DachKonstruktion, New LANDANEX.Artikel.Haken(), Nothing, False, Nothing, Nothing, 0, 0, Nothing, False, False, daten.Dacheindeckung)
            daten.BaseGestellsystem = basis
            daten.Gestellsystem = basis.IGestellsystem
            daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(2400, 0)),
                New RoofPoint(2, "", New PointF(2400, 2000)), New RoofPoint(3, "", New PointF(0, 2000))}
            Dim dach As New UserRoofComplete()
            fenster.Controls.Add(dach)
            dach.setDaten(daten)
            dach.importDatenAusDatenDachzeichnung(daten)
            dach.SizeInCM = New Size(240, 200)
            dach.UpdateFactor(New Size(250, 210), 10)
            dach.UpdateModul(daten.PVModul, False)
            Assert.Equal(2, CInt(dach.RoofElemente.AddModulAb(0, 200, 2, 1, True, -1, True)))
            Dim vorlage = CType(basis.IGestellsystem.IModulfeld, Galnelio.Interface.Berechnung.IModulFeld)
            Dim feld = vorlage.erzeugeZusammenGefassteModulFelder(dach.RoofElemente.ListePVModule, 0, 0, 0, 0, dach, 0)(0)
            Return CDbl(feld.GetType().GetMethod("getHakenProQmTheoretisch", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(feld, Nothing))
        End Using
    End Function

    ''' <summary>
    ''' Das Vorgabesystem eines neuen Dachs (GestellsystemManager.getDefaultGestellsystem: LANDANEX, gebaut mit dem
    ''' Dach, bevor ein Modul gewählt ist) bekommt das unter Benutzermodule gewählte Modul (g_dlgMain_UserAuswahlModultyp_
    ''' holeWerteVonGui); "Statik berechnen" legt dann die Schienen (vorher NullReference in BerechnungMoeglich, das
    ''' Programm endete).
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Vorgabesystem_bekommt_das_gewaehlte_Modul_und_legt_Schienen()
        ' mit den Tabellen des Herstellers: das Dach legt seine Sparren, und der Haken rechnet mit seiner Statiktabelle
        CA1Test.MitTabellen("LANDANEX", Sub() Global.LANDANEX.Datenbank.ModDatenbank.GetDatabaseHaken().Clear(), Sub()
        Dim vorherProjekt = ModPVscout.g_projekt
        Dim vorherFenster = ModPVscout.g_dlgMain
        Try
            ModPVscout.g_projekt = New Projekt()
            Using l_Start As New W18Start(), hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                Dim seite = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim daten As New PVscout.Dachzeichnung.DatenDachzeichnung()
                daten.Dachart = Galnelio.Typ.Dachart.SATTELDACH
                daten.Dacheindeckung = Galnelio.Typ.Dacheindeckung.ZIEGEL_DACHPFANNE
                daten.DachKonstruktion = Galnelio.Typ.Dachkonstruktion.SPARRENDACH
                daten.DachNeigung_grad = 30
                daten.BaseGestellsystem = PVscout.Gestellsystem.GestellsystemManager.getDefaultGestellsystem(daten)
                daten.ListeDachEckpunkte = New List(Of RoofPoint) From {
                    New RoofPoint(0, "", New PointF(0, 0)), New RoofPoint(1, "", New PointF(1800, 0)),
                    New RoofPoint(2, "", New PointF(1800, 1100)), New RoofPoint(3, "", New PointF(0, 1100))}
                seite.Roof1.setDaten(daten)
                seite.importDatenAusDatenDachzeichnung(daten)
                Dim modul As New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-1", .Hersteller = "Allgemein", .Laenge_mm = 600D, .Breite_mm = 400D, .Dicke_mm = 35D}
                ModPVscout.g_dlgMain_UserAuswahlModultyp_holeWerteVonGui(Nothing, modul)
                Assert.Equal("M-1", DirectCast(daten.Gestellsystem, LANDANEX.Gestellsystem.Basis).Modul.Artikelnummer)
                seite.Roof1.UpdateModul(modul, False)
                seite.Roof1.RoofElemente.AddModulAb(0, 110, 4, 1, True, -1, True)

                X1Test.StatikBerechnen(hauptfenster)
                Assert.Equal(8, seite.Roof1.RoofElemente.ListeSchienen.Count)
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.g_dlgMain = vorherFenster
        End Try
        End Sub)
    End Sub

End Class
