Imports System.Drawing
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Issue 12, Welle 15 (f2): die Schattenlegende im Menü der Dachzeichnung, Störobjekte und Modulfeld.
''' </summary>
Public Class F2Test

    ''' <summary>
    ''' Das Menü der Dachzeichnung, wie die Navigation es zeigt: das Aufklappen der Schattenlegende hakt die Winkel nach den
    ''' Einstellungen an, "Legende anzeigen" legt die Legende mit den Schattenfarben der Einstellungen ins Menü (ohne einen
    ''' abgeschalteten Winkel), ein zweiter Klick schließt sie.
    ''' </summary>
    <Fact>
    Public Sub Schattenlegende_AnzeigenUndSchliessen()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            ModPVscout.g_SettingsApplication = New Galnelio.Settings() With {.SchattenWinkel45 = False}
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("FrmDach", False)
                hauptfenster.Show()
                Dim seite As GUI.PVGenerator.UserDachZeichnung = DirectCast(hauptfenster.AktivesModul, GUI.PVGenerator.UserDachZeichnung)
                Dim menue As GUI.PVGenerator.UserMenuDachzeichnung = seite.Controls.OfType(Of GUI.PVGenerator.UserMenuDachzeichnung)().Single()

                menue.tsmiLegendeSchatten.ShowDropDown()
                Assert.True(menue.tsmiSchattenSehrHoch.Checked)
                Assert.False(menue.tsmiSchattenHoch.Checked)
                menue.tsmiLegendeSchatten.HideDropDown()

                menue.tsmiSchattenLegendeAnzeigen.PerformClick()
                Dim legende As FrmSchattenLegende = menue.Controls.OfType(Of FrmSchattenLegende)().Single()
                Assert.True(legende.Visible)
                Assert.Equal(ModPVscout.g_SettingsApplication.VerschattungSchattenfarbeSonnenstandNormal, legende.panFarbe3.BackColor)
                Assert.True(legende.panFarbe1.Visible)
                Assert.False(legende.panFarbe2.Visible)

                menue.tsmiSchattenLegendeAnzeigen.PerformClick()
                Assert.Empty(menue.Controls.OfType(Of FrmSchattenLegende)())
            End Using
        End Using
    End Sub

End Class
