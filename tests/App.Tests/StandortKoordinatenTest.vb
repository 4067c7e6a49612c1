Imports System.Reflection
Imports Galnelio.Controls.Navigation
Imports Xunit

''' <summary>
''' Der von Hand eingegebene Standort: Breitengrad, Längengrad und Zeitzone der Standortmaske gehen ins Projekt, mit
''' denen die Verschattung rechnet.
''' </summary>
Public Class StandortKoordinatenTest

    ''' <summary>
    ''' Auf dem Schritt "Standort" 50° N, 10° O und UTC+1 eingetragen; der Schritt "Dachauswahl" verlässt die Maske, und
    ''' der Standort des Projekts trägt sie (vorher blieb er bei 0° N, 0° O, UTC+0).
    ''' </summary>
    <Fact>
    Public Sub Koordinaten_der_Standortmaske_gehen_ins_Projekt()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Standort = New Galnelio.Standort.Standort("")
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(hauptfenster)
                hauptfenster.initialisieren()
                hauptfenster.Show()
                klickeSchritt(hauptfenster, "Q07Anl", "Standort")
                Dim seite = Assert.IsType(Of UserStandort)(hauptfenster.m_userFrame.SelectedElement)
                seite.labBreitengrad.schreibeValue("50")
                seite.labLaengengrad.schreibeValue("10")
                seite.labZeitzone.schreibeValue("1")
                klickeSchritt(hauptfenster, "PVGenerator", "DachAuswahl")
                Assert.Equal(50.0F, ModPVscout.g_projekt.Standort.GeoBreite_grad)
                Assert.Equal(10.0F, ModPVscout.g_projekt.Standort.GeoLaenge_grad)
                Assert.Equal(1, ModPVscout.g_projekt.Standort.ZeitZone)
            End Using
        End Using
    End Sub

    ''' <summary>Klickt den Schritt p_Name der Gruppe p_Gruppe an, wie der Benutzer es tut (UserSubNavItem_Click).</summary>
    Private Shared Sub klickeSchritt(ByVal p_Hauptfenster As FrmMain, ByVal p_Gruppe As String, ByVal p_Name As String)
        p_Hauptfenster.navRegisterkarten.Tabs.setAktive(p_Gruppe)
        System.Windows.Forms.Application.DoEvents()
        Dim schritt = p_Hauptfenster.navUserSubNavContainer.SelectedGroup.ItemList.Single(Function(i) i.userControlName = p_Name)
        GetType(UserSubNavItem).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(schritt, {EventArgs.Empty})
    End Sub

End Class
