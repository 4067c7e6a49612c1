Imports System.Collections
Imports System.Linq
Imports System.Reflection
Imports Xunit

Public Class NavigationTest

    ''' <summary>
    ''' Die Navigationsschritte (ModPVscout.buildNavigation): jeder Schritt, der unter einem anderen
    ''' steht, nennt als Gruppe den Bildschirm eines Hauptschritts, und die Dialoge unter "Dachmaße"
    ''' nennen die Beschriftung des Dach-Schritts, sonst verwirft das Hauptfenster sie.
    ''' </summary>
    <Fact>
    Public Sub Schritte_nennen_vorhandene_Gruppen()
        Dim modul As Type = GetType(ModPVscout)
        Dim feld As FieldInfo = modul.GetField("navigationsItemListe", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim vorher As Object = feld.GetValue(Nothing)
        If vorher Is Nothing Then
            modul.GetMethod("buildNavigation", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        End If
        Dim liste As Hashtable = DirectCast(feld.GetValue(Nothing), Hashtable)
        ' the start (initPanelMain) builds the table once: leave it as it was
        feld.SetValue(Nothing, vorher)

        ' every MenuePunkt from Project (0) to Schnellauslegung (38) and the economics input step (41) but the
        ' manual rewiring, which the design screen opens itself (the main window skips the empty entry): 40 - 1
        Assert.Equal(39, liste.Count)
        Assert.False(liste.ContainsKey(ModPVscout.MenuePunkt.UserManuelleNachverschaltung))
        Dim eintraege = liste.Values.Cast(Of FirmenEinstellungen.NavigationsItem)().ToList()
        Dim hauptBildschirme = eintraege.Where(Function(e) e.groupName = "").Select(Function(e) e.ctrlName).ToList()
        For Each e In eintraege.Where(Function(x) x.groupName <> "")
            Assert.Contains(e.groupName, hauptBildschirme)
        Next

        Dim dach = DirectCast(liste(ModPVscout.MenuePunkt.Roof), FirmenEinstellungen.NavigationsItem)
        Dim modulAuswahl = DirectCast(liste(ModPVscout.MenuePunkt.ModulAuswahl), FirmenEinstellungen.NavigationsItem)
        Assert.Equal("FrmDach", dach.ctrlName)
        Assert.True(modulAuswahl.isDialog)
        Assert.Equal(dach.ctrlTextKey, modulAuswahl.parentNameSecondLevelCtrl)
    End Sub

    ''' <summary>
    ''' Jeder Navigationsschritt (buildNavigation) im Hauptfenster, wie der Start es baut, mit einem
    ''' neuen Projekt: ShowUserCtrl zeigt die Seite des Schritts ohne Fehler (die verlassene Seite
    ''' gibt ihre Werte ab, die gezeigte lädt ihre).
    ''' </summary>
    <Fact>
    Public Sub Jeder_Schritt_zeigt_seine_Seite()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                Dim liste As Hashtable = DirectCast(GetType(ModPVscout).GetField("navigationsItemListe", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Hashtable)
                Dim fehler As New List(Of String)
                For Each e In liste.Values.Cast(Of FirmenEinstellungen.NavigationsItem)().OrderBy(Function(x) x.ctrlName)
                    Try
                        hauptfenster.ShowUserCtrl(e.ctrlName, False)
                    Catch ex As Exception
                        fehler.Add(e.ctrlName & ": " & ex.ToString())
                    End Try
                Next
                Assert.True(fehler.Count = 0, String.Join(vbLf, fehler))
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Die Navigation lädt die Seite, die sie zeigt, und die verlassene Seite gibt ihre Werte ans
    ''' Projekt: der Jahresverbrauch des Projekts steht auf der Verbrauchsseite, und ein dort
    ''' eingegebener steht nach dem Wechsel zum nächsten Schritt im Projekt.
    ''' </summary>
    <Fact>
    Public Sub Seitenwechsel_laedt_und_uebergibt_die_Werte()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh = 3000D
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("Verbrauch", False)
                Dim seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, UserVerbrauch)
                Assert.Equal(3000.0, seite.tbGesamtverbauchJahr.getValueAsDouble(0))

                seite.tbGesamtverbauchJahr.setValue(4500D)
                hauptfenster.ShowUserCtrl("Projektdaten", False)
                Assert.Equal(4500D, ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Ein Klick auf die Registerkarte "Erzeugeranpassung" (die Karte meldet ihre Wahl, wie
    ''' Registerkarten.OnMouseClick sie meldet): die Unternavigation zeigt die Gruppe dieser Karte und
    ''' nur sie (vorher hörte niemand auf die Karte, und alle Gruppen lagen übereinander), mit ihren
    ''' Schritten im sichtbaren Bereich.
    ''' </summary>
    <Fact>
    Public Sub Registerkarte_zeigt_ihre_Unternavigation()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Show()
                hauptfenster.Size = New System.Drawing.Size(1270, 1000)

                hauptfenster.navRegisterkarten.Tabs.setAktive("PVGenerator")
                System.Windows.Forms.Application.DoEvents()

                Assert.Equal("PVGenerator", hauptfenster.navUserSubNavContainer.SelectedGroup.Name)
                Assert.Equal({"PVGenerator"}, hauptfenster.navUserSubNavContainer.UserSubNavItemGroups.Where(Function(g) g.Visible).Select(Function(g) g.Name).ToArray())
                ' its step "Spitzenleistung" stands inside the bar where it can be clicked (it was placed by its unsized
                ' height of 150 px before it took its size: half of the 150 px bar / 2 - 150 / 2 = -38, above the bar)
                Dim schritt = hauptfenster.navUserSubNavContainer.SelectedGroup.ItemList.Single(Function(i) i.userControlName = "PVGenerator")
                Assert.InRange(schritt.Top, 0, hauptfenster.navUserSubNavContainer.Height - schritt.Height)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Der Verlauf der Schritte (addToHistory): wer zurückgeht (getPreHistory) und dann einen anderen
    ''' Schritt öffnet, verwirft die Schritte, die nach dem gezeigten lagen; der neue folgt ihm.
    ''' </summary>
    <Fact>
    Public Sub Verlauf_verwirft_nach_dem_Zurueckgehen_die_spaeteren_Schritte()
        Dim privat As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Static
        Dim verlauf As FieldInfo = GetType(ModPVscout).GetField("g_history", privat)
        Dim zaehler As FieldInfo = GetType(ModPVscout).GetField("g_historyCounter", privat)
        Dim vorherVerlauf As Object = verlauf.GetValue(Nothing)
        Dim vorherZaehler As Object = zaehler.GetValue(Nothing)
        Using l_Start As New Programmstart()
            Try
                verlauf.SetValue(Nothing, Nothing)
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    ModPVscout.addToHistory("Standort")
                    ModPVscout.addToHistory("Kundendaten")
                    ModPVscout.addToHistory("Dach")
                    Assert.Equal("Kundendaten", ModPVscout.getPreHistory())
                    ModPVscout.addToHistory("Verbrauch")
                    Assert.Equal({"Standort", "Kundendaten", "Verbrauch"}, DirectCast(verlauf.GetValue(Nothing), ArrayList).ToArray())
                    Assert.Equal("Kundendaten", ModPVscout.getPreHistory())
                End Using
            Finally
                verlauf.SetValue(Nothing, vorherVerlauf)
                zaehler.SetValue(Nothing, vorherZaehler)
            End Try
        End Using
    End Sub

End Class
