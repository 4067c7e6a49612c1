Imports System.Linq
Imports Xunit

Public Class C8Test

    ''' <summary>
    ''' Start (Ansicht inaktiv, keine Seite offen), dann Datei > Neu: die Kartenreihe hat ihre erste Karte schon
    ''' markiert, die Unternavigation zeigt jetzt deren Schritte mit dem ersten als Seite, wie ein Klick auf die
    ''' Karte (vorher lagen alle Gruppen ungewählt übereinander: ein leerer blauer Kasten, bis eine Karte geklickt wurde).
    ''' </summary>
    <Fact>
    Public Sub Neues_Projekt_zeigt_die_Schritte_der_ersten_Karte()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.setAnsichtAktiv(False)
                hauptfenster.Show()
                Dim nav = hauptfenster.navUserSubNavContainer
                Assert.Null(hauptfenster.m_userFrame.SelectedElement)

                hauptfenster.mIDateiProjektNeu.PerformClick()
                System.Windows.Forms.Application.DoEvents()

                Assert.Equal("Q07Anl", hauptfenster.navRegisterkarten.SelectedID)
                Assert.Equal("Q07Anl", nav.SelectedGroup.Name)
                Assert.Equal({"Q07Anl"}, nav.UserSubNavItemGroups.Where(Function(g) g.Visible).Select(Function(g) g.Name).ToArray())
                Assert.IsType(Of UserStandort)(hauptfenster.m_userFrame.SelectedElement)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Das Fenster wird breiter (auf Windows: maximiert nach dem Zeigen): die gezeigte Schrittgruppe zieht mit, ihr Band
    ''' und die Beschriftung ihrer Schritte reichen über die ganze Breite (vorher blieben sie bei der alten Breite).
    ''' </summary>
    <Fact>
    Public Sub Breiteres_Fenster_zieht_die_Schrittgruppe_mit()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Show()
                hauptfenster.mIDateiProjektNeu.PerformClick()
                Dim nav = hauptfenster.navUserSubNavContainer
                Dim breiteVorher As Integer = nav.SelectedGroup.Width

                hauptfenster.Width += 300
                System.Windows.Forms.Application.DoEvents()

                Assert.Equal(breiteVorher + 300, nav.SelectedGroup.BackgroundImage.Width)
            End Using
        End Using
    End Sub

End Class
