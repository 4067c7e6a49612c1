Imports System.Linq
Imports Xunit
Imports System.Collections
Imports System.Reflection
Imports Galnelio.Auslegung

''' <summary>
''' Die Navigation des Hauptfensters: Karten, ihre Unternavigation und die Schritte, die ihre Seite zeigen.
''' </summary>
Public Class SchrittnavigationTest
    ''' <summary>
    ''' Der Assistent (Weiter) und der Verlauf zeigen einen Schritt über ShowUserCtrl: steht er unter einer
    ''' anderen Karte als der gezeigten (vom letzten Schritt des Projekts zur Erzeugeranpassung), zeigt die
    ''' Unternavigation dessen Bereich mit ihm als aktivem Schritt, und die Karte ist gewählt (vorher blieb
    ''' sie beim alten Bereich, oder ohne gewählte Karte ein leerer blauer Kasten, bis eine Karte geklickt wurde).
    ''' </summary>
    <Fact>
    Public Sub Schritt_einer_anderen_Karte_zeigt_ihre_Unternavigation()
        Using l_Start As New Programmstart()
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

    ''' <summary>
    ''' Start (Ansicht inaktiv, keine Seite offen), dann Datei > Neu: die Kartenreihe hat ihre erste Karte schon
    ''' markiert, die Unternavigation zeigt jetzt deren Schritte mit dem ersten als Seite, wie ein Klick auf die
    ''' Karte (vorher lagen alle Gruppen ungewählt übereinander: ein leerer blauer Kasten, bis eine Karte geklickt wurde).
    ''' </summary>
    <Fact>
    Public Sub Neues_Projekt_zeigt_die_Schritte_der_ersten_Karte()
        Using l_Start As New Programmstart()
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
        Using l_Start As New Programmstart()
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

    ' Verkabelung in der Reihenfolge des Anwenders (20 Module zu 400 W auf einem Dach, wie AlternativenTest):
    ' Auslegung starten, Ergebnis zeigen, Seite Verkabelung zeigen, dann der Klick auf die Strecke
    ' Wechselrichter - PV-Module: das Hauptfenster gibt ihn an ModPVscout.55, das die passenden Kabel
    ' und ihre Verluste je Meter an die Zeile zurückgibt (hier an die Prüfung statt an den Dialog).

    ''' <summary>
    ''' Die Schritte unter Planen (ModPVscout.buildNavigation), wie ein Klick auf sie das Hauptfenster ihre Seite
    ''' zeigen lässt (ShowUserCtrl mit dem Bildschirmnamen des Schritts): WR Anpassung die Filterseite, Auswahl
    ''' das Ergebnis der Auslegung, Modulauswahl die Alternativen, dann Strangverschaltung, Kabelübersicht und
    ''' AC-Anschlussplan.
    ''' </summary>
    <Fact>
    Public Sub Schritte_unter_Planen_zeigen_ihre_Seite()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                Dim liste As Hashtable = DirectCast(GetType(ModPVscout).GetField("navigationsItemListe", VerkabelungTest.c_Flags).GetValue(Nothing), Hashtable)
                Dim seiten As New Dictionary(Of ModPVscout.MenuePunkt, Type) From {
                    {ModPVscout.MenuePunkt.AuslegungWRFilter, GetType(GUI.Auslegung.UserFilterWechselrichter)},
                    {ModPVscout.MenuePunkt.AuslegungErgebnis, GetType(GUI.Auslegung.UserAuslegung)},
                    {ModPVscout.MenuePunkt.AuslegungAlternativen, GetType(GUI.Auslegung.UserAuslegungAlternative)},
                    {ModPVscout.MenuePunkt.AuslegungStrangverschaltung, GetType(GUI.Auslegung.UserStrangverschaltung)},
                    {ModPVscout.MenuePunkt.Verkabelung, GetType(GUI.Auslegung.UserVerkabelung)},
                    {ModPVscout.MenuePunkt.ACAnschlussplan, GetType(GUI.ACAnschlussplan.UserACAnschlussplan)}}
                For Each schritt In seiten
                    hauptfenster.ShowUserCtrl(DirectCast(liste(schritt.Key), FirmenEinstellungen.NavigationsItem).ctrlName, False)
                    Assert.Equal(schritt.Value, hauptfenster.AktivesModul.GetType())
                Next
            End Using
        End Using
    End Sub

End Class
