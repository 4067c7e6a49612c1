Imports System.Linq
Imports System.Reflection
Imports Galnelio.Controls.Navigation
Imports Xunit

''' <summary>
''' Issues 11 und 21 im Hauptfenster, wie der Start es baut: die Standortmaske zeigt den Standort
''' des Projekts, die gewählte Sprache bleibt über einen Neustart.
''' </summary>
Public Class Z3Test

    Private Shared Function klickeSchritt(ByVal p_Hauptfenster As FrmMain, ByVal p_Gruppe As String, ByVal p_Name As String) As UserSubNavItem
        p_Hauptfenster.navRegisterkarten.Tabs.setAktive(p_Gruppe)
        System.Windows.Forms.Application.DoEvents()
        Dim schritt = p_Hauptfenster.navUserSubNavContainer.SelectedGroup.ItemList.Single(Function(i) i.userControlName = p_Name)
        GetType(UserSubNavItem).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(schritt, {EventArgs.Empty})
        Return schritt
    End Function

    ''' <summary>
    ''' Der Schritt "Standort" bei einem Projekt ohne Standort (keine Standortliste liegt bei): die
    ''' Maske holt die Werte des Projekts (SchreibeStandortAufGui hatte keinen Empfänger, die Maske
    ''' blieb leer), das Projekt bekommt den Vorgabestandort der Einstellungen (Land DE000), und die
    ''' Maske zeigt seine Schneelastzone; ein Neuladen der Maske (nach dem Internetupdate) beendet
    ''' das Programm nicht (der Empfänger fing nur Lizenzfehler: Exception ist dort Galnelio.Lizenz.Exception).
    ''' </summary>
    <Fact>
    Public Sub Standortschritt_zeigt_den_Standort_des_Projekts()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(hauptfenster)
                hauptfenster.initialisieren()
                hauptfenster.Show()
                ModPVscout.g_projekt.Standort = Nothing

                klickeSchritt(hauptfenster, "Q07Anl", "Standort")
                Dim seite = Assert.IsType(Of UserStandort)(hauptfenster.m_userFrame.SelectedElement)
                Assert.NotNull(ModPVscout.g_projekt.Standort)
                Assert.Equal("DE000", ModPVscout.g_projekt.Standort.Land)
                Assert.Same(ModPVscout.g_projekt.Standort.Schneelastzone, seite.comboSchneelastzone.SelectedItem)
                ' wie nach Hilfe > Internetupdate (setzeStandortListe): die Maske lädt neu, ohne dass
                ' der Fehler des Vorgabestandorts (Kennung ohne Zonenteil) das Programm beendet
                seite.ReloadMe()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Einstellungen > Sprache: die im Menü des Hauptfensters gewählte Sprache (Englisch) steht in
    ''' den beim nächsten Start gelesenen Einstellungen (vorher wurde sie nur umgestellt, nie
    ''' gespeichert, und der Neustart kam in der alten Sprache).
    ''' </summary>
    <Fact>
    Public Sub Gewaehlte_Sprache_gilt_nach_dem_Neustart()
        Dim alteKultur As Globalization.CultureInfo = Galnelio.Sprache.Sprache.CurrentCultureInfo
        Dim alteThreadKultur As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim altAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Using l_Start As New W18Start()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", IO.Path.Combine(IO.Path.GetTempPath(), "z3_" & Guid.NewGuid().ToString("N")))
                Galnelio.Sprache.Sprache.CurrentCultureInfo = New Globalization.CultureInfo("de-DE")
                ModPVscout.g_SettingsApplication = New Galnelio.Settings()
                ModPVscout.g_projekt = New Projekt()
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.Show()
                    hauptfenster.mIEinstellungenLanguage.ShowDropDown()
                    hauptfenster.mIEinstellungenLanguage.DropDownItems(1).PerformClick()
                    hauptfenster.mIEinstellungenLanguage.HideDropDown()
                End Using

                ModPVscout.g_SettingsApplication = New Galnelio.Settings()
                ModPVscout.g_SettingsApplication.ReadSettings()
                Assert.Equal("en-GB", ModPVscout.g_SettingsApplication.CultureInfo.Name)
            Finally
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", altAnwenderdaten)
                Galnelio.Sprache.Sprache.CurrentCultureInfo = alteKultur
                Threading.Thread.CurrentThread.CurrentCulture = alteThreadKultur
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Hilfe > Info: das Infofenster zeigt die Programmversion (ihr Feld blieb leer) auf seinem Hintergrund.
    ''' </summary>
    <Fact>
    Public Sub Info_zeigt_die_Programmversion()
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Show()
                hauptfenster.mIHilfeInfo.PerformClick()
                Using info = System.Windows.Forms.Application.OpenForms.OfType(Of LANDANEX.FrmAbout)().Single()
                    Assert.Equal(GetType(FrmMain).Assembly.GetCustomAttribute(Of AssemblyInformationalVersionAttribute)().InformationalVersion, info.labVersion.Text)
                    Assert.NotNull(info.BackgroundImage)
                End Using
            End Using
        End Using
    End Sub

End Class
