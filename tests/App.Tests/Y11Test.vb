Imports System.Linq
Imports System.Reflection
Imports Galnelio.Controls.Navigation
Imports Xunit

''' <summary>
''' Issue 11 (Projekt-Schritte) im Hauptfenster, wie der Start es baut: die Schritte Standort und
''' Dachauswahl öffnen ihre Masken, ihre Beschriftung steht nicht weiß auf weiß.
''' </summary>
Public Class Y11Test

    ''' <summary>Klickt den Schritt p_Name der Gruppe p_Gruppe an, wie der Benutzer es tut (UserSubNavItem_Click).</summary>
    Private Shared Function klickeSchritt(ByVal p_Hauptfenster As FrmMain, ByVal p_Gruppe As String, ByVal p_Name As String) As UserSubNavItem
        p_Hauptfenster.navRegisterkarten.Tabs.setAktive(p_Gruppe)
        System.Windows.Forms.Application.DoEvents()
        Dim schritt = p_Hauptfenster.navUserSubNavContainer.SelectedGroup.ItemList.Single(Function(i) i.userControlName = p_Name)
        GetType(UserSubNavItem).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(schritt, {EventArgs.Empty})
        Return schritt
    End Function

    ''' <summary>
    ''' Die Schritte "Standort" (Gruppe Projekt) und "Dachauswahl" (Gruppe Erzeugeranpassung): ein
    ''' Klick zeigt die Standort- bzw. die Dachauswahlmaske (die Standortmaske mit ihren Zonenlisten: eine dort gewählte
    ''' Schneelastzone steht im Projekt) (vorher hatten beide keinen Namen, und der
    ''' Klick wurde abgewiesen); der aktive Schritt schreibt seine Beschriftung (Kopfzeilenfarbe, weiß)
    ''' auf das dunkle Band der Unternavigation, nicht auf Weiß.
    ''' </summary>
    <Fact>
    Public Sub Standort_und_Dachauswahl_oeffnen_vom_Schritt()
        Dim vorherFarben = Style.Color.Allgemein.farbeinstellung
        Using l_Start As New W18Start()
            Style.Color.Allgemein.farbeinstellung = Nothing
            Try
                ModPVscout.g_projekt = New Projekt()
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    ModPVscout.HauptfensterEventsAnbinden(hauptfenster)
                    hauptfenster.initialisieren()
                    hauptfenster.Show()
                    hauptfenster.Size = New System.Drawing.Size(1270, 1000)

                    Dim standort = klickeSchritt(hauptfenster, "Q07Anl", "Standort")
                    Dim seite = Assert.IsType(Of UserStandort)(hauptfenster.m_userFrame.SelectedElement)
                    Assert.True(standort.ItemActive)
                    ' die Maske zeigt die Schneelastzonen des Standardstandorts (Deutschland), und eine
                    ' gewählte Zone geht über das Hauptfenster ins Projekt
                    Assert.Equal(Galnelio.Standort.Typ.Schneelastzone.getSchneelastZonenDe().Length, seite.comboSchneelastzone.Items.Count)
                    seite.comboSchneelastzone.SelectedIndex = 2
                    Assert.Same(seite.comboSchneelastzone.Items(2), ModPVscout.g_projekt.Schneelastzone)
                    Assert.NotEqual(Style.Color.Allgemein.getRegKartenSubBackColor().ToArgb(), Style.Color.Allgemein.getHeaderTitelForecolor().ToArgb())

                    klickeSchritt(hauptfenster, "PVGenerator", "DachAuswahl")
                    Assert.IsType(Of UserDachAuswahl)(hauptfenster.m_userFrame.SelectedElement)
                End Using
            Finally
                Style.Color.Allgemein.farbeinstellung = vorherFarben
            End Try
        End Using
    End Sub

End Class
