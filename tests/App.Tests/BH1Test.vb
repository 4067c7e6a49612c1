Imports System.Drawing
Imports System.Linq
Imports System.Windows.Forms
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
    ''' ohne IGestellsystem: keine Schienen): einlagig mit dem Haken U 50/20/2 und der gewählten Schiene legt 4 Module mit
    ''' 8 Schienen; der zweite Typ der Liste baut das zweilagige System.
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
                Dim bedarf As Galnelio.Dachzeichnung.BedarfsListe.BedarfsListe = Nothing
                Assert.Equal(8, GestellsystemHerstellerTest.Lege(neu, bedarf, False, True).Count)
                b.comboGestellsystemTyp.SelectedItem = PVscout.Gestellsystem.GestellsystemManager.ELMENIA_ZWEILAGIG
                Dim zwei = DirectCast(CType(b, Galnelio.IUserGestellsystemTyp).erstelleGestellsystemVonGUI(True), PVscout.BaseGestellsystem.elmenia)
                Assert.IsType(Of PVscout.Gestellsystem.elmenia.Zweilagig)(zwei.IGestellsystem)
            End Sub, AddressOf LeereElmenia)
    End Sub

    ''' <summary>
    ''' Das Vorgabesystem eines neuen Dachs (GestellsystemManager.getDefaultGestellsystem: LANDANEX, gebaut mit dem
    ''' Dach, bevor ein Modul gewählt ist) bekommt das unter Benutzermodule gewählte Modul (g_dlgMain_UserAuswahlModultyp_
    ''' holeWerteVonGui); "Statik berechnen" legt dann die Schienen (vorher NullReference in BerechnungMoeglich, das
    ''' Programm endete).
    ''' </summary>
    <Fact>
    Public Sub LANDANEX_Vorgabesystem_bekommt_das_gewaehlte_Modul_und_legt_Schienen()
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

                Dim l_Timer As New Timer With {.Interval = 200}
                AddHandler l_Timer.Tick, Sub()
                                             Dim l_Hinweis = Application.OpenForms.OfType(Of Galnelio.Forms.FrmMsgBox)().FirstOrDefault()
                                             If l_Hinweis IsNot Nothing Then l_Hinweis.Close()
                                         End Sub
                l_Timer.Start()
                hauptfenster.MainFrame.menuUserDachzeichnung.menuItemStatikBerechnen.PerformClick()
                l_Timer.Dispose()
                Assert.Equal(8, seite.Roof1.RoofElemente.ListeSchienen.Count)
            End Using
        Finally
            ModPVscout.g_projekt = vorherProjekt
            ModPVscout.g_dlgMain = vorherFenster
        End Try
    End Sub

End Class
