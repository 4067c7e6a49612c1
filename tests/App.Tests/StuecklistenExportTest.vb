Imports System.IO
Imports Xunit

''' <summary>
''' Der Export der Stückliste als CSV: Datei > Export und der Knopf der Stücklistenseite.
''' </summary>
Public Class StuecklistenExportTest
    ' Die Dateitypen der Speichern-Dialoge kommen aus der Sprachdatei des Programms.
    ''' <summary>
    ''' Der Export-Knopf der Seite Stückliste (UserStueckliste.cmExport_Click, beim Hauptfenster angemeldet wie
    ''' UserMainFrame es tut) für das volle Projekt: FrmMain.23 gibt ihn an den Export weiter (StartStuecklistenExport,
    ''' ModPVscout.52), dessen Speichern-Dialog die Dateitypen aus DATEITYP_CSV nimmt und die genannte Datei schreibt (ihre
    ''' Zeilen: ExportTest). Der Handler des Hauptfensters war leer, der Knopf tat nichts.
    ''' </summary>
    <Fact>
    Public Sub StuecklistenSeite_Export_SchreibtCsv()
        Dim l_Csv As String = Path.Combine(Path.GetTempPath(), "bl1_stueckliste_" & Guid.NewGuid().ToString("N") & ".csv")
        Dim l_Filter As String = Nothing
        Using l_Start As New Programmstart()
            Galnelio.Sprache.Sprache.readLanguageFile(ModPVscout.g_SettingsApplication.CultureInfo)
            ModPVscout.g_projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "bl1_csv_" & Guid.NewGuid().ToString("N")))
            Using l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Warenkorb.UserStueckliste()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.addHandlers(l_Seite)
                Using l_Antwort = DruckseiteTest.dialogAntwort(l_Csv, Sub(p_Filter) l_Filter = p_Filter)
                    l_Antwort.Start()
                    DirectCast(l_Seite.Controls.Find("buExport", True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()
                End Using
            End Using
            Try
                Assert.Equal("CSV (*.csv)", l_Filter)
                Assert.True(File.Exists(l_Csv))
            Finally
                If File.Exists(l_Csv) Then File.Delete(l_Csv)
            End Try
        End Using
    End Sub

    ' Der Projektausdruck und die Exporte im laufenden Programm.

    ''' <summary>
    ''' Datei &gt; Export &gt; Stückliste (mIDateiExportPVscoutStueckliste, starteStuecklistenExport) für das volle
    ''' Projekt (12 Module, ein Wechselrichter), die Spalten in den Einstellungen Artikelnummer, Anzahl, Einheit,
    ''' Bezeichnung, Position: die im Speichern-Dialog genannte Datei hat die Kopfzeile (die Position gibt keine
    ''' Spalte) und je Position eine Zeile in derselben Spaltenfolge, jede mit ";" am Ende.
    ''' </summary>
    <Fact>
    Public Sub DateiExportStueckliste_SchreibtDieCsvDatei()
        Dim l_Csv As String = Path.Combine(Path.GetTempPath(), "z8_stueckliste_" & Guid.NewGuid().ToString("N") & ".csv")
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "z8_csv_" & Guid.NewGuid().ToString("N")))
            ModPVscout.g_SettingsApplication = New Galnelio.Settings With {
                .StuecklistenExportTextKeySpalte1 = "ARTIKELNUMMER", .StuecklistenExportTextKeySpalte2 = "ANZAHL_STK", .StuecklistenExportTextKeySpalte3 = "EINHEIT",
                .StuecklistenExportTextKeySpalte4 = "BEZEICHNUNG", .StuecklistenExportTextKeySpalte5 = "POSITION", .StuecklistenExportTextKeySpalte6 = "POSITION"}
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Using l_Antwort = ProjektausdruckTest.dialogAntwort(l_Csv)
                    l_Antwort.Start()
                    l_Hauptfenster.mIDateiExportPVscoutStueckliste.PerformClick()
                End Using
            End Using

            Try
                Dim l_Stueck As String = Galnelio.Typ.Unit.STUECK.ToString()
                Assert.Equal({"ARTIKELNUMMER;ANZAHL_STK;EINHEIT;BEZEICHNUNG;", "M-400;""12"";" & l_Stueck & ";;", "WR-5;""1"";" & l_Stueck & ";;"}, File.ReadAllLines(l_Csv))
            Finally
                File.Delete(l_Csv)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Datei &gt; Export &gt; Bestellliste (mIDateiExportPVscoutBestellliste, starteStuecklistenExport) für das volle Projekt
    ''' mit einem von Hand hinzugefügten Artikel (SP-10 x 3): die Datei hat seine Zeile wie getStuecklisteBestellung.
    ''' </summary>
    <Fact>
    Public Sub DateiExportBestellliste_HatDenArtikelVonHand()
        Dim l_Csv As String = Path.Combine(Path.GetTempPath(), "bl_hand_" & Guid.NewGuid().ToString("N") & "_BL.csv")
        Using l_Start As New Programmstart()
            Dim l_Projekt As Projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "bl_hand_" & Guid.NewGuid().ToString("N")))
            l_Projekt.DiffStueckListe = New Galnelio.Stueckliste.BillOfMaterialsListe
            l_Projekt.DiffStueckListe.addItemtoStuecklistenListe(-1, -1, New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 3D, 1D, New Galnelio.Artikel.PvSpeicher With {.Artikelnummer = "SP-10", .Hersteller = "Speicher"}, -1))
            ModPVscout.g_projekt = l_Projekt
            ModPVscout.g_SettingsApplication = New Galnelio.Settings With {
                .StuecklistenExportTextKeySpalte1 = "ARTIKELNUMMER", .StuecklistenExportTextKeySpalte2 = "ANZAHL_STK", .StuecklistenExportTextKeySpalte3 = "POSITION",
                .StuecklistenExportTextKeySpalte4 = "POSITION", .StuecklistenExportTextKeySpalte5 = "POSITION", .StuecklistenExportTextKeySpalte6 = "POSITION"}
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Using l_Antwort = ProjektausdruckTest.dialogAntwort(l_Csv)
                    l_Antwort.Start()
                    l_Hauptfenster.mIDateiExportPVscoutBestellliste.PerformClick()
                End Using
            End Using

            Try
                Assert.Equal({"ARTIKELNUMMER;ANZAHL_STK;", "M-400;""12"";", "WR-5;""1"";", "SP-10;""3"";"}, File.ReadAllLines(l_Csv))
            Finally
                File.Delete(l_Csv)
            End Try
        End Using
    End Sub

End Class
