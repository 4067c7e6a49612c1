Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports System.Linq
Imports Galnelio.Controls.Navigation

''' <summary>
''' Einstellungen > Programm: die Seiten unter ihrer Kartenleiste, OK und was der nächste Start zeigt.
''' </summary>
Public Class ProgrammeinstellungenTest
    ' Hilfe > Internetupdate, Programm: der Dialog lädt die Versionsdatei des Servers
    ' (id_get_programmupdate_releases) und vergleicht sie mit der Fassung des Programms; nur eine neuere
    ' Fassung holt das Setup (id_get_programmupdate_setupdatei). Der Server steht unter der Vorgabe der
    ' Einstellung UpdateServerAdresse (127.0.0.1:8766), hier ein Server des Tests, der sich die erfragten
    ' Dateien merkt (der Stand-in stubs/Updateserver darf dann nicht auf diesem Port laufen).
    ''' <summary>
    ''' Einstellungen > Programm, angelegt und gefüllt wie zeigeProgrammEinstellungenAn: die gewählte Seite liegt unter der
    ''' Kartenleiste, nicht unter ihr verdeckt (FrmBase holt jedes hinzugefügte Steuerelement nach vorn).
    ''' </summary>
    <Fact>
    Public Sub Programmeinstellungen_Seite_unter_der_Kartenleiste()
        Dim l_Vorher As Galnelio.Settings = ModPVscout.g_SettingsApplication
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_SettingsApplication = New Galnelio.Settings()
            Using l_Dlg As New FrmProgrammSetting(Nothing, "")
                l_Dlg.init(ModPVscout.g_SettingsApplication, AddressOf ModPVscout.ermittleDateiNamenAnhandKomplettenStandortIDUndLeiferanten, ModPVscout.getLieferantenVonEinerKonplettenID(ModPVscout.g_SettingsApplication.DefaultStandortID), New Galnelio.PVGenerator.FilterWechselrichterListe(), New Galnelio.PVGenerator.FilterPVModulListe(), "")
                l_Dlg.Show()
                l_Dlg.userRegisterkarten.setAktive(l_Dlg.pDachzeichnung.Name)
                Assert.True(l_Dlg.pDachzeichnung.Visible)
                Assert.True(l_Dlg.pDachzeichnung.Top >= l_Dlg.userRegisterkarten.Bottom)
            End Using
        Finally
            l_Start.Dispose()
            ModPVscout.g_SettingsApplication = l_Vorher
        End Try
    End Sub

    ' Einstellungen > Programm: OK (readApplicationSettings) nimmt auch die Seiten Auslegung und Verschattung
    ' in die Einstellungen, die SaveSettings schreibt und der nächste Start zeigt.

    ''' <summary>
    ''' Der Dialog, angelegt und gefüllt wie zeigeProgrammEinstellungenAn: die geänderte maximale Schieflast und das
    ''' Berechnungsintervall der Verschattung gehen in die Einstellungen, die Prüfung mit dem Höchstwert von Hand bleibt an
    ''' (der Dialog hakt dabei "Schieflast beachten" ab); ein geleertes Feld (maximaler Spannungsabfall) lässt den
    ''' gespeicherten Wert.
    ''' </summary>
    <Fact>
    Public Sub Programmeinstellungen_Auslegung_und_Verschattung_uebernommen()
        Dim l_Vorher As Galnelio.Settings = ModPVscout.g_SettingsApplication
        Dim l_Start As New Startzustand()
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

    ' Im laufenden Programm: Einstellungen > Programm.

    ''' <summary>
    ''' Der Dialog, angelegt und gefüllt wie ModPVscout.zeigeProgrammEinstellungenAn es tut: OK (unten rechts, init schaltet
    ''' es ein) liegt unter der gezeigten Seite, nicht unter ihr verdeckt, und schließt mit OK, worauf die Einstellungen
    ''' gelesen und gespeichert werden.
    ''' </summary>
    <Fact>
    Public Sub Programmeinstellungen_OkNichtVonDerSeiteVerdeckt()
        Dim l_Vorher As Galnelio.Settings = ModPVscout.g_SettingsApplication
        Dim l_Start As New Startzustand()
        Try
            ModPVscout.g_SettingsApplication = New Galnelio.Settings()
            Using l_Dlg As New FrmProgrammSetting(Nothing, "")
                l_Dlg.init(ModPVscout.g_SettingsApplication, AddressOf ModPVscout.ermittleDateiNamenAnhandKomplettenStandortIDUndLeiferanten, ModPVscout.getLieferantenVonEinerKonplettenID(ModPVscout.g_SettingsApplication.DefaultStandortID), New Galnelio.PVGenerator.FilterWechselrichterListe(), New Galnelio.PVGenerator.FilterPVModulListe(), "")
                l_Dlg.Show()
                Dim l_Ok As Control = l_Dlg.Controls.Find("buFrmBaseOk", False).Single()
                Assert.True(l_Ok.Visible)
                Assert.True(l_Dlg.pAllgemein.Visible)
                Assert.True(l_Dlg.pAllgemein.Bottom <= l_Ok.Top)
                CType(l_Ok, IButtonControl).PerformClick()
                Assert.Equal(DialogResult.OK, l_Dlg.DialogResult)
            End Using
        Finally
            l_Start.Dispose()
            ModPVscout.g_SettingsApplication = l_Vorher
        End Try
    End Sub

    ' Im Hauptfenster, wie der Start es baut: die Standortmaske zeigt den Standort
    ' des Projekts, die gewählte Sprache bleibt über einen Neustart.

    ''' <summary>
    ''' Einstellungen > Sprache: die im Menü des Hauptfensters gewählte Sprache (Englisch) steht in
    ''' den beim nächsten Start gelesenen Einstellungen, und der Start stellt sie ein (vorher wurde
    ''' sie nur umgestellt, nie gespeichert, und der Neustart kam in der alten Sprache).
    ''' </summary>
    <Fact>
    Public Sub Gewaehlte_Sprache_gilt_nach_dem_Neustart()
        Dim alteKultur As Globalization.CultureInfo = Galnelio.Sprache.Sprache.CurrentCultureInfo
        Dim alteThreadKultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim altAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Using l_Start As New Programmstart()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "z3_" & Guid.NewGuid().ToString("N")))
                Galnelio.Sprache.Sprache.CurrentCultureInfo = New Globalization.CultureInfo("de-DE")
                ModPVscout.g_SettingsApplication = New Galnelio.Settings()
                ModPVscout.g_projekt = New Projekt()
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.Show()
                    hauptfenster.mIEinstellungenLanguage.ShowDropDown()
                    hauptfenster.mIEinstellungenLanguage.DropDownItems(1).PerformClick()
                    hauptfenster.mIEinstellungenLanguage.HideDropDown()
                End Using

                ModPVscout.g_SettingsApplication = New Galnelio.Settings()
                ModPVscout.g_SettingsApplication.ReadSettings()
                Assert.Equal("en-GB", ModPVscout.g_SettingsApplication.CultureInfo.Name)
                ' der Startschritt der Sprache (vorher rief ihn niemand) stellt sie ein
                Galnelio.Sprache.Sprache.CurrentCultureInfo = New Globalization.CultureInfo("de-DE")
                Using splash As New LANDANEX.FrmSplash(Nothing, Nothing)
                    GetType(LANDANEX.FrmSplash).GetMethod("MehrsprachlichkeitSetzen", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(splash, Nothing)
                End Using
                Assert.Equal("en-GB", Galnelio.Sprache.Sprache.CurrentCultureInfo.Name)
            Finally
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", altAnwenderdaten)
                Galnelio.Sprache.Sprache.CurrentCultureInfo = alteKultur
                Threading.Thread.CurrentThread.CurrentCulture = alteThreadKultur
            End Try
        End Using
    End Sub

End Class
