Imports System.Linq
Imports Xunit

''' <summary>
''' Einstellungen &gt; Programm, Seite Stückliste: jede Spalte, die die Listen zur Wahl anbieten, schreibt der CSV-Export
''' (ModPVscout.erzeugeZeileStueckliste) in die Zeile (vorher bot die Liste POSITION an, die er nie ausgibt).
''' </summary>
Public Class StuecklistenSpaltenAuswahlTest

    <Fact>
    Public Sub Jede_angebotene_Spalte_steht_im_Export()
        Using l_Start As New Programmstart()
            ModPVscout.g_SettingsApplication = New Galnelio.Settings()
            Using l_Dlg As New FrmProgrammSetting(Nothing, "")
                l_Dlg.init(ModPVscout.g_SettingsApplication, AddressOf ModPVscout.ermittleDateiNamenAnhandKomplettenStandortIDUndLeiferanten, ModPVscout.getLieferantenVonEinerKonplettenID(ModPVscout.g_SettingsApplication.DefaultStandortID), New Galnelio.PVGenerator.FilterWechselrichterListe(), New Galnelio.PVGenerator.FilterPVModulListe(), "")
                Dim l_Zeile As New Galnelio.Stueckliste.BillOfMaterialsItem(-1, 12D, 1D, New Galnelio.Artikel.PVModul With {.Artikelnummer = "M-400"}, 1)
                For Each l_Spalte As Galnelio.Controls.ComboBoxItemLanguage In l_Dlg.comboStuecklisteSpalte1.Items
                    Dim l_Text As String = "M-400"
                    ModPVscout.erzeugeZeileStueckliste(l_Text, l_Spalte.TextKey, ";", l_Zeile)
                    Assert.True(l_Text.StartsWith("M-400;"), l_Spalte.TextKey)
                Next
            End Using
        End Using
    End Sub

End Class
