Imports System.Linq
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

End Class
