Imports Xunit

''' <summary>
''' Einstellungen > Programm (issue 21): OK (readApplicationSettings) nimmt auch die Seiten Auslegung und Verschattung
''' in die Einstellungen, die SaveSettings schreibt und der nächste Start zeigt.
''' </summary>
Public Class BK1Test

    ''' <summary>
    ''' Der Dialog, angelegt und gefüllt wie zeigeProgrammEinstellungenAn: die geänderte maximale Schieflast und das
    ''' Berechnungsintervall der Verschattung gehen in die Einstellungen, die Prüfung mit dem Höchstwert von Hand bleibt an
    ''' (der Dialog hakt dabei "Schieflast beachten" ab); ein geleertes Feld (maximaler Spannungsabfall) lässt den
    ''' gespeicherten Wert.
    ''' </summary>
    <Fact>
    Public Sub Programmeinstellungen_Auslegung_und_Verschattung_uebernommen()
        Dim l_Vorher As Galnelio.Settings = ModPVscout.g_SettingsApplication
        Dim l_Start As New W20Startzustand()
        Try
            ModPVscout.g_SettingsApplication = New Galnelio.Settings()
            ModPVscout.g_SettingsApplication.MaximalerSpannungsabfall = 1.5D
            Using l_Dlg As New FrmProgrammSetting(Nothing, "")
                l_Dlg.init(ModPVscout.g_SettingsApplication, AddressOf ModPVscout.ermittleDateiNamenAnhandKomplettenStandortIDUndLeiferanten, ModPVscout.getLieferantenVonEinerKonplettenID(ModPVscout.g_SettingsApplication.DefaultStandortID), New Galnelio.PVGenerator.FilterWechselrichterListe(), New Galnelio.PVGenerator.FilterPVModulListe(), "")
                Assert.Equal(CStr(4.6D), l_Dlg.tbMaxSchieflast.Text)
                l_Dlg.tbMaxSchieflast.Text = CStr(7.2D)
                l_Dlg.tbBerechnungsintervall_minuten.Text = "10"
                l_Dlg.tbSpannungsabfall_Maximal.Text = ""
                l_Dlg.readApplicationSettings(ModPVscout.g_SettingsApplication)
            End Using
            Assert.Equal(7.2D, ModPVscout.g_SettingsApplication.getMaxSchieflast())
            Assert.True(ModPVscout.g_SettingsApplication.isSchieflastPruefungAktiv())
            Assert.Equal(10, ModPVscout.g_SettingsApplication.VerschattungSchrittweiteInMinuten)
            Assert.Equal(1.5D, ModPVscout.g_SettingsApplication.MaximalerSpannungsabfall)
        Finally
            l_Start.Dispose()
            ModPVscout.g_SettingsApplication = l_Vorher
        End Try
    End Sub

End Class
