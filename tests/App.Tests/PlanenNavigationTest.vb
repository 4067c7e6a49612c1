' Checks that the full version's navigation makes every design step reachable. The test reads
' ModPVscout's private navigation-item table by reflection and adds the design steps ahead of the
' basket in the company menu list. It also adds the price calculation after the manual parts list.
' Then it builds and shows the main window, compares tab IDs with the sub-navigation groups, and
' requires each step's item to end within the container's width.
Imports System.Collections
Imports System.Linq
Imports System.Reflection
Imports Xunit

Public Class PlanenNavigationTest

    ''' <summary>
    ''' Die Navigation der Vollversion (doStandardEinstellungenLANDANEX nimmt die Auslegungsschritte vor dem Warenkorb auf,
    ''' wo die Version nicht eingeschränkt ist): jede Karte hat genau eine Schrittgruppe, und jeder der neun Schritte
    ''' (sechs der Auslegung, Stückliste, Direkteingabe, Kalkulation) liegt in der Gruppe seiner Karte innerhalb ihres
    ''' Bandes, also per Klick erreichbar.
    ''' </summary>
    <Fact>
    Public Sub Jeder_Schritt_liegt_in_der_Gruppe_seiner_Karte()
        Using l_Start As New Programmstart()
            Dim liste As Hashtable = DirectCast(GetType(ModPVscout).GetField("navigationsItemListe", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Hashtable)
            ' Maps a menu point to its entry in the table; the table is keyed by MenuePunkt.
            Dim punkt = Function(p As ModPVscout.MenuePunkt) DirectCast(liste(p), FirmenEinstellungen.NavigationsItem)
            Dim auslegung As ModPVscout.MenuePunkt() = {ModPVscout.MenuePunkt.Auslegung, ModPVscout.MenuePunkt.AuslegungWRFilter, ModPVscout.MenuePunkt.AuslegungErgebnis,
                ModPVscout.MenuePunkt.AuslegungAlternativen, ModPVscout.MenuePunkt.AuslegungStrangverschaltung, ModPVscout.MenuePunkt.Verkabelung, ModPVscout.MenuePunkt.ACAnschlussplan}
            Dim menue As List(Of FirmenEinstellungen.NavigationsItem) = ModPVscout.c_FirmenEinstellungen.menuePunkte
            ' The seven design entries go just before Warenkorb, in array order; all menu changes
            ' happen before FrmMain is created and initialised.
            menue.InsertRange(menue.IndexOf(punkt(ModPVscout.MenuePunkt.Warenkorb)), auslegung.Select(punkt))
            ' The guard keeps Preiskalkulation from appearing twice when the menu already lists
            ' it.
            If Not menue.Contains(punkt(ModPVscout.MenuePunkt.Preiskalkulation)) Then menue.Insert(menue.IndexOf(punkt(ModPVscout.MenuePunkt.StuecklisteManuell)) + 1, punkt(ModPVscout.MenuePunkt.Preiskalkulation))
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Show()
                Dim nav = hauptfenster.navUserSubNavContainer
                Dim karten As List(Of String) = Enumerable.Range(0, nav.UserSubNavItemGroups.Count).Select(Function(i) hauptfenster.navRegisterkarten.GetID(i)).ToList()

                ' Equal counts mean no tab ID repeats, so each tab has exactly one group.
                Assert.Equal(karten.Distinct().Count(), karten.Count)
                Assert.Equal(karten, nav.UserSubNavItemGroups.Select(Function(g) g.Name).ToList())
                ' Skipping Auslegung leaves six design steps; with the three listed here that
                ' makes nine.
                For Each schritt In auslegung.Skip(1).Concat({ModPVscout.MenuePunkt.StuecklisteAktuell, ModPVscout.MenuePunkt.StuecklisteManuell, ModPVscout.MenuePunkt.Preiskalkulation})
                    Dim gruppe = nav.GetUserSubNavItemGroup(punkt(schritt).groupName)
                    ' Single fails if the group has no item or several items for this control
                    ' name.
                    Dim item = gruppe.ItemList.Single(Function(i) i.userControlName = punkt(schritt).ctrlName)
                    Assert.True(item.Right <= nav.Width, punkt(schritt).ctrlName & " endet bei " & item.Right)
                Next
            End Using
        End Using
    End Sub

End Class
