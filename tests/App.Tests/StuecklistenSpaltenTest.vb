Imports System.IO
Imports System.Linq
Imports Xunit

''' <summary>
''' Die Spalten des Stücklistenexports, gewählt auf der Seite Stückliste von Einstellungen > Programm.
''' </summary>
Public Class StuecklistenSpaltenTest

    ''' <summary>
    ''' Der Dialog, gefüllt wie zeigeProgrammEinstellungenAn: auf der Seite Stückliste Spalte 1 Artikelnummer, Spalte 2
    ''' Anzahl (die übrigen ohne Wahl); OK (readApplicationSettings) nimmt sie in die Einstellungen, und
    ''' Datei &gt; Export &gt; Stückliste des vollen Projekts schreibt je Artikel eine Zeile mit Nummer und Anzahl (mit den
    ''' Vorgaben des Programms blieben alle Zellen leer).
    ''' </summary>
    <Fact>
    Public Sub GewaehlteSpalten_FuellenDieZeilenDesExports()
        Dim l_Csv As String = Path.Combine(Path.GetTempPath(), "stueckliste_spalten_" & Guid.NewGuid().ToString("N") & ".csv")
        Using l_Start As New Programmstart()
            ModPVscout.g_SettingsApplication = New Galnelio.Settings()
            Using l_Dlg As New FrmProgrammSetting(Nothing, "")
                l_Dlg.init(ModPVscout.g_SettingsApplication, AddressOf ModPVscout.ermittleDateiNamenAnhandKomplettenStandortIDUndLeiferanten, ModPVscout.getLieferantenVonEinerKonplettenID(ModPVscout.g_SettingsApplication.DefaultStandortID), New Galnelio.PVGenerator.FilterWechselrichterListe(), New Galnelio.PVGenerator.FilterPVModulListe(), "")
                Dim l_Waehle = Sub(p_Combo As Galnelio.Controls.ComboBoxLanguage, p_TextKey As String) p_Combo.SelectedItem = p_Combo.Items.Cast(Of Galnelio.Controls.ComboBoxItemLanguage)().Single(Function(p_Item) p_Item.TextKey = p_TextKey)
                l_Waehle(l_Dlg.comboStuecklisteSpalte1, "ARTIKELNUMMER")
                l_Waehle(l_Dlg.comboStuecklisteSpalte2, "ANZAHL_STK")
                l_Dlg.readApplicationSettings(ModPVscout.g_SettingsApplication)
            End Using

            ModPVscout.g_projekt = ProjektausdruckTest.vollesProjekt(Path.Combine(Path.GetTempPath(), "stueckliste_spalten_" & Guid.NewGuid().ToString("N")))
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Using l_Antwort = ProjektausdruckTest.dialogAntwort(l_Csv)
                    l_Antwort.Start()
                    l_Hauptfenster.mIDateiExportPVscoutStueckliste.PerformClick()
                End Using
            End Using

            Try
                Assert.Equal({"M-400;""12""", "WR-5;""1"""}, File.ReadAllLines(l_Csv).Skip(1).Take(2).Select(Function(p_Zeile) String.Join(";", p_Zeile.Split(";"c).Take(2))))
            Finally
                File.Delete(l_Csv)
            End Try
        End Using
    End Sub

End Class
