Imports System.Linq
Imports System.Reflection
Imports Galnelio.Controls.Navigation
Imports Xunit

''' <summary>
''' Die Schritte des Projekts (Standort, Dachauswahl, Verbrauch) im Hauptfenster, wie der Start es baut.
''' </summary>
Public Class ProjektSchritteTest
    ' Im Hauptfenster, wie der Start es baut: die Schritte Standort und
    ' Dachauswahl öffnen ihre Masken, ihre Beschriftung steht nicht weiß auf weiß.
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
    ''' Klick zeigt die Standort- bzw. die Dachauswahlmaske mit dem Dach des Projekts (die Standortmaske mit ihren Zonenlisten: eine dort gewählte
    ''' Schneelastzone steht im Projekt) (vorher hatten beide keinen Namen, und der
    ''' Klick wurde abgewiesen); der aktive Schritt schreibt seine Beschriftung (Kopfzeilenfarbe, weiß)
    ''' auf das dunkle Band der Unternavigation, nicht auf Weiß.
    ''' </summary>
    <Fact>
    Public Sub Standort_und_Dachauswahl_oeffnen_vom_Schritt()
        Dim vorherFarben = Style.Color.Allgemein.farbeinstellung
        Using l_Start As New Programmstart()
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
                    Dim dachauswahl = Assert.IsType(Of UserDachAuswahl)(hauptfenster.m_userFrame.SelectedElement)
                    ' das Dach des neuen Projekts steht mit seinem Bild in der Auswahl (sein Bild lief über,
                    ' solange die Dachpunkte keine Eckpunkte trugen), und die Auswahl lässt sich verlassen
                    Assert.Single(dachauswahl.flpDachauswahl.Controls.OfType(Of UserDachAuswahlelement)())
                    Assert.True(dachauswahl.allowToNavigate())
                End Using
            Finally
                Style.Color.Allgemein.farbeinstellung = vorherFarben
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' In der Dachauswahl das einzige Dach gelöscht (sein Knopf Löschen): die Auswahl lässt sich nicht verlassen, ihre
    ''' Meldung kommt (vorher zählte das immer vorhandene Feld "Dach anlegen" als Dach, und der Schritt ließ ohne Dach weiter).
    ''' </summary>
    <Fact>
    Public Sub Dachauswahl_ohne_Dach_laesst_nicht_weiter()
        Dim vorherFarben = Style.Color.Allgemein.farbeinstellung
        Using l_Start As New Programmstart()
            Style.Color.Allgemein.farbeinstellung = Nothing
            Try
                ModPVscout.g_projekt = New Projekt()
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    ModPVscout.HauptfensterEventsAnbinden(hauptfenster)
                    hauptfenster.initialisieren()
                    hauptfenster.Show()
                    hauptfenster.Size = New System.Drawing.Size(1270, 1000)

                    klickeSchritt(hauptfenster, "PVGenerator", "DachAuswahl")
                    Dim dachauswahl = Assert.IsType(Of UserDachAuswahl)(hauptfenster.m_userFrame.SelectedElement)
                    Dim element = Assert.Single(dachauswahl.flpDachauswahl.Controls.OfType(Of UserDachAuswahlelement)())
                    ' die Nachfrage beim Löschen: Ja; jede andere Meldung wird gezählt und geschlossen
                    Dim meldungen As Integer = 0
                    Using antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                        AddHandler antwort.Tick, Sub()
                                                     For Each form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).Where(Function(f) f.Modal).ToList()
                                                         Dim ja = form.Controls.OfType(Of System.Windows.Forms.Button)().FirstOrDefault(Function(b) b.Text = "Yes")
                                                         If ja IsNot Nothing Then
                                                             ja.PerformClick()
                                                         Else
                                                             meldungen += 1
                                                             form.Close()
                                                         End If
                                                     Next
                                                 End Sub
                        antwort.Start()
                        GetType(UserDachAuswahlelement).GetMethod("btnDelete_Click", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(element, New Object() {Nothing, EventArgs.Empty})
                        Assert.Equal(0, ModPVscout.g_projekt.Daecherliste.Count)
                        Assert.Empty(dachauswahl.flpDachauswahl.Controls.OfType(Of UserDachAuswahlelement)())
                        Assert.False(dachauswahl.allowToNavigate())
                    End Using
                    Assert.Equal(1, meldungen)
                End Using
            Finally
                Style.Color.Allgemein.farbeinstellung = vorherFarben
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Der Schritt "Strombedarf" zeigt den Lastgang des Projekts im Verbrauchsdiagramm (vorher wurde
    ''' das Diagramm nie angelegt und nie gefüllt): das Haushaltsprofil aus der mitgelieferten Vorlage
    ''' 2010, auf 3000 kWh skaliert (wie VerbrauchTest), gibt 12 Monatszeilen, die erste mit 416,37 W.
    ''' </summary>
    <Fact>
    Public Sub Verbrauch_zeigt_den_Lastgang_im_Diagramm()
        Dim l_Feld As FieldInfo = GetType(ModPVscout).GetField("Database_Lastgaenge", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim l_AltAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Using l_Start As New Programmstart()
            Try
                Dim l_Anwender As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "y11_" & Guid.NewGuid().ToString("N"))
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Anwender)
                Dim l_Db As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
                System.IO.Directory.CreateDirectory(l_Db)
                Dim l_Ordner As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
                While Not System.IO.Directory.Exists(System.IO.Path.Combine(l_Ordner.FullName, "008_Galnelio"))
                    l_Ordner = l_Ordner.Parent
                End While
                System.IO.File.Copy(System.IO.Path.Combine(l_Ordner.FullName, "008_Galnelio", "data", "Datenbank", "Datenbank_Lastprofil_Datasets.dat"),
                                    System.IO.Path.Combine(l_Db, "Datenbank_Lastprofil_Datasets.dat"))
                l_Feld.SetValue(Nothing, Nothing)
                Dim l_Profil As New System.Text.StringBuilder()
                Using l_Writer As New System.IO.StringWriter(l_Profil)
                    Call New System.Xml.Serialization.XmlSerializer(GetType(Galnelio.Berechnung.Elektrik.Lastprofil.Profil)).Serialize(l_Writer, Galnelio.Berechnung.Elektrik.Lastprofil.Profil.Haushalt_ermittelt)
                End Using
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Lastgangtyp = Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.SynthetischesProfil.ToString()
                ModPVscout.g_projekt.LastprofilDaten = l_Profil.ToString()
                ModPVscout.g_projekt.Lastprofil_Datenjahr = "2010"
                ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh = 3000D

                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("Verbrauch", False)
                    Dim seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, UserVerbrauch)
                    Assert.Same(seite.panDiagrammLastgang, seite.chartLastgang.Parent)
                    Dim l_Tabelle = DirectCast(seite.chartLastgang.DataSource, System.Data.DataTable)
                    Assert.Equal(12, l_Tabelle.Columns.Count)
                    Assert.Equal(416.37, CDbl(l_Tabelle.Rows(0)(0)), 2)
                End Using
            Finally
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltAnwenderdaten)
                l_Feld.SetValue(Nothing, Nothing)
            End Try
        End Using
    End Sub

    ' Im Hauptfenster, wie der Start es baut: die Standortmaske zeigt den Standort
    ' des Projekts, die gewählte Sprache bleibt über einen Neustart.

    ''' <summary>
    ''' Der Schritt "Standort" bei einem Projekt ohne Standort (keine Standortliste liegt bei): die
    ''' Maske holt die Werte des Projekts (SchreibeStandortAufGui hatte keinen Empfänger, die Maske
    ''' blieb leer), das Projekt bekommt den Vorgabestandort der Einstellungen (Land DE000), und die
    ''' Maske zeigt seine Schneelastzone; ein Neuladen der Maske (nach dem Internetupdate) beendet
    ''' das Programm nicht (der Empfänger fing nur Lizenzfehler: Exception ist dort Galnelio.Lizenz.Exception).
    ''' </summary>
    <Fact>
    Public Sub Standortschritt_zeigt_den_Standort_des_Projekts()
        Using l_Start As New Programmstart()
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
                ' das Programm endet
                seite.ReloadMe()
            End Using
        End Using
    End Sub

End Class
