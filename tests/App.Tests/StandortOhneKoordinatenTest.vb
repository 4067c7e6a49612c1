Imports System.Linq
Imports System.Reflection
Imports Galnelio.Controls.Navigation
Imports Galnelio.Helper.XML
Imports Galnelio.Standort.Typ
Imports Xunit

''' <summary>
''' Die Standortseite für ein Projekt ohne Koordinaten (nach Datei > Neu, ein solches Projekt geöffnet): sie zeigt die Werte
''' dieses Projekts, nicht die des vorigen, und das Verlassen lässt sie ihm (g_dlgMain_UserStandort_schreibeWerteAufGui
''' setzt dafür den Vorgabestandort, setzeStandort liest die Schneelastzone aus Standort.Kennung).
''' </summary>
Public Class StandortOhneKoordinatenTest

    ''' <summary>Ein Projekt mit dem Standort des Starts (setDefaultStandort), Schneelastzone 2, GK_DE_2, 450 m, 47,9° N, 7,85° O.</summary>
    Private Shared Function projektMitKoordinaten() As Projekt
        ModPVscout.g_projekt = New Projekt With {.BenutzerHNN_m = 450D}
        GetType(ModPVscout).GetMethod("setDefaultStandort", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing)
        ModPVscout.g_projekt.Schneelastzone = Schneelastzone.SLZ_DE_2
        ModPVscout.g_projekt.Windlastzone = Windlastzone.WLZ_DE_2
        ModPVscout.g_projekt.GelaendeKategorie = Gelaendekategorie.GELAENDEKATEGORIE_DE_2
        ModPVscout.g_projekt.Standort.GeoBreite_grad = 47.9F
        ModPVscout.g_projekt.Standort.GeoLaenge_grad = 7.85F
        ModPVscout.g_projekt.Standort.ZeitZone = 1
        Return ModPVscout.g_projekt
    End Function

    ''' <summary>Das Hauptfenster, wie der Start es zeigt, mit der Standortseite des Projekts mit Koordinaten.</summary>
    Private Shared Function zeigeStandortseite(ByVal p_Hauptfenster As FrmMain) As UserStandort
        ModPVscout.g_dlgMain = p_Hauptfenster
        ModPVscout.HauptfensterEventsAnbinden(p_Hauptfenster)
        p_Hauptfenster.initialisieren()
        p_Hauptfenster.Show()
        klickeSchritt(p_Hauptfenster, "Standort")
        Dim l_Seite = Assert.IsType(Of UserStandort)(p_Hauptfenster.m_userFrame.SelectedElement)
        Assert.Equal(47.9, l_Seite.labBreitengrad.getValueAsDouble(), 3)
        Return l_Seite
    End Function

    ''' <summary>
    ''' Datei > Neu, während die Standortseite eines Projekts mit Koordinaten steht: sie zeigt die Koordinaten und Zonen des neuen
    ''' Projekts, und das Verlassen schreibt nicht die des vorigen hinein (vorher warf setzeStandort an der Kennung ohne "_").
    ''' </summary>
    <Fact>
    Public Sub Neu_zeigt_und_behaelt_die_Standortwerte_des_neuen_Projekts()
        Using l_Start As New Programmstart()
            projektMitKoordinaten()
            Using l_Hauptfenster As New FrmMain()
                Dim l_Seite As UserStandort = zeigeStandortseite(l_Hauptfenster)

                l_Hauptfenster.mIDateiProjektNeu.PerformClick()
                klickeSchritt(l_Hauptfenster, "Standort")
                Assert.Equal({0.0, 0.0}, {l_Seite.labBreitengrad.getValueAsDouble(), l_Seite.labLaengengrad.getValueAsDouble()})
                Assert.NotEqual(Schneelastzone.SLZ_DE_2, l_Seite.comboSchneelastzone.SelectedItem)

                klickeSchritt(l_Hauptfenster, "Projektdaten")
                Assert.Equal({0.0F, 0.0F}, {ModPVscout.g_projekt.Standort.GeoBreite_grad, ModPVscout.g_projekt.Standort.GeoLaenge_grad})
                Assert.NotEqual(Schneelastzone.SLZ_DE_2, ModPVscout.g_projekt.Schneelastzone)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Nach Datei > Neu zeigt das Höhenfeld die Höhe, mit der das neue Projekt rechnet (die seines Standorts), nicht die 450 m
    ''' des vorigen (vorher bekam die Seite für ein Projekt ohne eigene Höhe nichts).
    ''' </summary>
    <Fact>
    Public Sub Neu_zeigt_die_Hoehe_des_neuen_Projekts()
        Using l_Start As New Programmstart()
            projektMitKoordinaten()
            Using l_Hauptfenster As New FrmMain()
                Dim l_Seite As UserStandort = zeigeStandortseite(l_Hauptfenster)
                Assert.Equal(450D, l_Seite.keyinBenutzerHNN.Value)

                l_Hauptfenster.mIDateiProjektNeu.PerformClick()
                klickeSchritt(l_Hauptfenster, "Standort")
                Assert.NotEqual(450D, l_Seite.keyinBenutzerHNN.Value)
                Assert.Equal(ModPVscout.g_projekt.getHNN_m(), l_Seite.keyinBenutzerHNN.Value)
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Ein Projekt ohne Koordinaten mit Schneelastzone 3, GK_DE_1, 200 m und von Hand eingegebenen Lasten wird geöffnet,
    ''' während die Standortseite des Projekts mit Koordinaten steht: die Seite zeigt seine Werte, und nach dem Verlassen hat
    ''' es sie noch (vorher blieben die Zonen des anderen stehen und die Lasteingabe wurde abgehakt).
    ''' </summary>
    <Fact>
    Public Sub Geoeffnetes_Projekt_ohne_Koordinaten_zeigt_und_behaelt_seine_Standortwerte()
        Using l_Start As New Programmstart()
            Dim l_Projekt As Projekt = projektMitKoordinaten()
            l_Projekt.Schneelastzone = Schneelastzone.SLZ_DE_3
            l_Projekt.GelaendeKategorie = Gelaendekategorie.GELAENDEKATEGORIE_DE_1
            l_Projekt.BenutzerHNN_m = 200D
            l_Projekt.LasteingabeManuell = True
            l_Projekt.SchneelastAmBoden_Manuell = 1.5D
            l_Projekt.Windgeschwindigkeit_Manuell = 28D
            l_Projekt.Standort.GeoBreite_grad = 0
            l_Projekt.Standort.GeoLaenge_grad = 0
            l_Projekt.Standort.ZeitZone = 0
            Dim l_Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "Standort_" & Guid.NewGuid().ToString("N") & ".pvs")
            Assert.True(Serialisierer.Speichere(l_Datei, l_Projekt, enumSerialisationType.XML_SERIALISATION_KOMPRIMIERT, False))
            projektMitKoordinaten()
            Using l_Hauptfenster As New FrmMain()
                Dim l_Seite As UserStandort = zeigeStandortseite(l_Hauptfenster)
                ' Fragen, die OpenProject stellen kann, werden geschlossen.
                Assert.True(StandortProjektdateiTest.schliesseFragen(Function() ModPVscout.OpenProject(l_Datei, False)))
                IO.File.Delete(l_Datei)

                Assert.Equal(Schneelastzone.SLZ_DE_3, l_Seite.comboSchneelastzone.SelectedItem)
                Assert.Equal(Gelaendekategorie.GELAENDEKATEGORIE_DE_1, l_Seite.comboGelaendekategorie.SelectedItem)
                Assert.Equal(200D, l_Seite.keyinBenutzerHNN.Value)
                Assert.Equal(0.0, l_Seite.labBreitengrad.getValueAsDouble())
                Assert.True(l_Seite.cbx_manuelleLasteingabe.Checked)

                klickeSchritt(l_Hauptfenster, "Projektdaten")
                Assert.Equal(Schneelastzone.SLZ_DE_3, ModPVscout.g_projekt.Schneelastzone)
                Assert.Equal(0.0F, ModPVscout.g_projekt.Standort.GeoBreite_grad)
                Assert.True(ModPVscout.g_projekt.LasteingabeManuell)
                Assert.Equal(1.5D, ModPVscout.g_projekt.SchneelastAmBoden_Manuell)
            End Using
        End Using
    End Sub

    ''' <summary>Klickt den Schritt p_Name der Gruppe "Anlage" an, wie der Benutzer es tut (UserSubNavItem_Click).</summary>
    Private Shared Sub klickeSchritt(ByVal p_Hauptfenster As FrmMain, ByVal p_Name As String)
        p_Hauptfenster.navRegisterkarten.Tabs.setAktive("Q07Anl")
        System.Windows.Forms.Application.DoEvents()
        Dim l_Schritt = p_Hauptfenster.navUserSubNavContainer.SelectedGroup.ItemList.Single(Function(i) i.userControlName = p_Name)
        GetType(UserSubNavItem).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Schritt, {EventArgs.Empty})
    End Sub

End Class
