Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 21 im laufenden Programm: Einstellungen > Programm.
''' </summary>
Public Class M1Test

    ''' <summary>
    ''' Der Dialog, angelegt und gefüllt wie ModPVscout.zeigeProgrammEinstellungenAn es tut: OK (unten rechts, init schaltet
    ''' es ein) liegt unter der gezeigten Seite, nicht unter ihr verdeckt, und schließt mit OK, worauf die Einstellungen
    ''' gelesen und gespeichert werden.
    ''' </summary>
    <Fact>
    Public Sub Programmeinstellungen_OkNichtVonDerSeiteVerdeckt()
        Dim l_Vorher As Galnelio.Settings = ModPVscout.g_SettingsApplication
        Dim l_Start As New W20Startzustand()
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

End Class
