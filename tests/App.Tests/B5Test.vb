Imports System.Linq
Imports Xunit

Public Class B5Test

    ''' <summary>
    ''' Der Assistent (Weiter) und der Verlauf zeigen einen Schritt über ShowUserCtrl: steht er unter einer
    ''' anderen Karte als der gezeigten (vom letzten Schritt des Projekts zur Erzeugeranpassung), zeigt die
    ''' Unternavigation dessen Bereich mit ihm als aktivem Schritt, und die Karte ist gewählt (vorher blieb
    ''' sie beim alten Bereich, oder ohne gewählte Karte ein leerer blauer Kasten, bis eine Karte geklickt wurde).
    ''' </summary>
    <Fact>
    Public Sub Schritt_einer_anderen_Karte_zeigt_ihre_Unternavigation()
        ' Der Mauszeiger steht abseits: unter Xvfb blieb das Malen beim Überfahren (RadioButtonPicture
        ' MouseEnter, Graphics.FromImage) im vollen Lauf in libgdiplus hängen.
        System.Windows.Forms.Cursor.Position = New System.Drawing.Point(0, 0)
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Show()
                hauptfenster.navRegisterkarten.Tabs.setAktive("Q07Anl")
                System.Windows.Forms.Application.DoEvents()

                hauptfenster.ShowUserCtrl("PVGenerator", False)
                System.Windows.Forms.Application.DoEvents()

                Dim nav = hauptfenster.navUserSubNavContainer
                Assert.Equal("PVGenerator", nav.SelectedGroup.Name)
                Assert.Equal({"PVGenerator"}, nav.UserSubNavItemGroups.Where(Function(g) g.Visible).Select(Function(g) g.Name).ToArray())
                Assert.Equal("PVGenerator", nav.SelectedGroup.SelectedItemID)
                Assert.Equal("PVGenerator", hauptfenster.navRegisterkarten.SelectedID)
                ' die Seite bleibt die des Schritts (die Gruppe zeigt beim Aktivieren ihren markierten Schritt)
                Assert.Equal("UserGeneratorDaten", hauptfenster.m_userFrame.SelectedElement.GetType().Name)
            End Using
        End Using
    End Sub

End Class
