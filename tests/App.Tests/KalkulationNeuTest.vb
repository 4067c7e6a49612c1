Imports Xunit

''' <summary>
''' Datei > Neu nach dem Öffnen eines Projekts mit einer Zusatzzeile (750) auf der Kalkulation: das neue Projekt hat leere
''' Zusatzzeilen (vorher leerte das Laden des neuen Projekts nur den Text des Preisfelds, SaveMe gab seinen alten Wert
''' weiter, und das neue Projekt trug 750 ohne Bezeichnung).
''' </summary>
Public Class KalkulationNeuTest

    <Fact>
    Public Sub Neu_nach_Oeffnen_laesst_die_Zusatzzeilen_leer()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("Preiskalkulation", False)
                Dim seite As GUI.Warenkorb.UserPreiskalkulation_PVscout = CType(hauptfenster.AktivesModul, GUI.Warenkorb.UserPreiskalkulation_PVscout)
                ' das geöffnete Projekt, wie Öffnen es lädt und die Seiten neu zeigt
                ModPVscout.g_projekt = New Projekt() With {.Preiskalkulation_ExtraZeilen = New Dictionary(Of Integer, List(Of String)) From {{1, New List(Of String) From {"Montage", "750"}}}}
                hauptfenster.reloadMainFrame()
                Assert.Equal("Montage", seite.box_text3.Text)

                hauptfenster.mIDateiProjektNeu.PerformClick()
                hauptfenster.ShowUserCtrl("Kundendaten", False)
                Assert.Equal("", ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen(1)(0))
                Assert.Equal(0D, CDec(ModPVscout.g_projekt.Preiskalkulation_ExtraZeilen(1)(1)))
            End Using
        End Using
    End Sub

End Class
