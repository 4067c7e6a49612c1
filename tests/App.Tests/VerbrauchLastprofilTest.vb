Imports System.Reflection
Imports Xunit

''' <summary>
''' Die Verbrauchsseite (Schritt "Strombedarf") mit ihren Listen der Lastgangart und des Lastprofils: das gewählte
''' Profil wird das des Projekts, auf den Jahresverbrauch skaliert, und das Diagramm zeigt es.
''' </summary>
Public Class VerbrauchLastprofilTest

    ''' <summary>
    ''' Ein neues Projekt mit 3000 kWh Jahresverbrauch: die Seite bietet die Lastgangarten und das mitgelieferte
    ''' Haushaltsprofil (Vorlage 2010) an, die Wahl "Typisch" mit diesem Profil geht ins Projekt (synthetisches Profil),
    ''' und das Diagramm zeigt seine 12 Monatswerte, skaliert wie in VerbrauchTest (Januar 416,37 W). Vorher gab es die
    ''' Listen nicht, das Projekt bekam kein Profil, und das Diagramm blieb leer.
    ''' </summary>
    <Fact>
    Public Sub GewaehltesProfil_IstDasDesProjekts_UndImDiagramm()
        Dim l_Feld As FieldInfo = GetType(ModPVscout).GetField("Database_Lastgaenge", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim l_AltAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Using l_Start As New Programmstart()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", System.IO.Path.Combine(System.IO.Path.GetTempPath(), "verbrauch_" & Guid.NewGuid().ToString("N")))
                Dim l_Db As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
                System.IO.Directory.CreateDirectory(l_Db)
                Dim l_Ordner As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
                While Not System.IO.Directory.Exists(System.IO.Path.Combine(l_Ordner.FullName, "008_Galnelio"))
                    l_Ordner = l_Ordner.Parent
                End While
                System.IO.File.Copy(System.IO.Path.Combine(l_Ordner.FullName, "008_Galnelio", "data", "Datenbank", "Datenbank_Lastprofil_Datasets.dat"),
                                    System.IO.Path.Combine(l_Db, "Datenbank_Lastprofil_Datasets.dat"))
                l_Feld.SetValue(Nothing, Nothing)
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh = 3000D

                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    l_Hauptfenster.initialisieren()
                    l_Hauptfenster.ShowUserCtrl("Verbrauch", False)
                    Dim l_Seite = DirectCast(l_Hauptfenster.m_userFrame.SelectedElement, UserVerbrauch)
                    Assert.Same(l_Seite, l_Seite.comboLastprofile.Parent)
                    Assert.Equal("Typisch", l_Seite.comboLastgangTyp.SelectedComboBoxItemLanguage.TextKey)
                    Assert.Equal(Galnelio.Berechnung.Elektrik.Lastprofil.Profil.Haushalt_ermittelt, l_Seite.comboLastprofile.SelectedItem)

                    Assert.Equal(Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.SynthetischesProfil.ToString(), ModPVscout.g_projekt.Lastgangtyp)
                    Dim l_Tabelle = DirectCast(l_Seite.chartLastgang.DataSource, System.Data.DataTable)
                    Assert.Equal(12, l_Tabelle.Columns.Count)
                    Assert.Equal(416.37, CDbl(l_Tabelle.Rows(0)(0)), 2)
                End Using
            Finally
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltAnwenderdaten)
                l_Feld.SetValue(Nothing, Nothing)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Dasselbe Projekt: ein eigener Lastgang (Suchen-Knopf, CSV-Datei) wird "Gemessen", dann wird wieder "Typisch"
    ''' gewählt und die Frage bejaht: das Diagramm zeigt das Haushaltsprofil des Datenjahrs, das die Liste neben dem Profil
    ''' anbietet (2010), auf den Jahresverbrauch des eigenen Lastgangs skaliert (6 kWh: Januar 0,83 W), und "Gemessen" wieder den eigenen Lastgang. Vorher gab es die Jahresliste nicht, und die Wahl
    ''' "Typisch" endete in einer NullReferenceException (getSelectedLastgang).
    ''' </summary>
    <Fact>
    Public Sub GemessenTypischGemessen_ZeigtJedenLastgang()
        Dim l_Feld As FieldInfo = GetType(ModPVscout).GetField("Database_Lastgaenge", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim l_AltAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim l_Csv As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "lastgang_" & Guid.NewGuid().ToString("N") & ".csv")
        System.IO.File.WriteAllLines(l_Csv, {"Profil;Messung", "Extern_Profil-Nr;Messung", "Datum;Zeit;Wert", "01.01.2017;00:00;1", "01.01.2017;00:15;2", "01.01.2017;00:30;3"})
        Using l_Start As New Programmstart()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", System.IO.Path.Combine(System.IO.Path.GetTempPath(), "verbrauch_" & Guid.NewGuid().ToString("N")))
                Dim l_Db As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
                System.IO.Directory.CreateDirectory(l_Db)
                Dim l_Ordner As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
                While Not System.IO.Directory.Exists(System.IO.Path.Combine(l_Ordner.FullName, "008_Galnelio"))
                    l_Ordner = l_Ordner.Parent
                End While
                System.IO.File.Copy(System.IO.Path.Combine(l_Ordner.FullName, "008_Galnelio", "data", "Datenbank", "Datenbank_Lastprofil_Datasets.dat"),
                                    System.IO.Path.Combine(l_Db, "Datenbank_Lastprofil_Datasets.dat"))
                l_Feld.SetValue(Nothing, Nothing)
                Galnelio.Sprache.Sprache.readLanguageFile(ModPVscout.g_SettingsApplication.CultureInfo)
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh = 3000D

                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    l_Hauptfenster.initialisieren()
                    l_Hauptfenster.ShowUserCtrl("Verbrauch", False)
                    Dim l_Seite = DirectCast(l_Hauptfenster.m_userFrame.SelectedElement, UserVerbrauch)
                    Using l_Antwort = DialogAntwort.Timer(l_Csv, Sub(p_Filter)
                                                                 End Sub)
                        l_Antwort.Start()
                        l_Seite.buDurchsuchenImport.PerformClick()
                    End Using
                    Assert.Equal("Gemessen", l_Seite.comboLastgangTyp.SelectedComboBoxItemLanguage.TextKey)
                    Assert.Equal(3, DirectCast(l_Seite.chartLastgang.DataSource, System.Data.DataTable).Columns.Count)

                    waehle(l_Seite, "Typisch")
                    Assert.Equal("2010", l_Seite.comboLastgangJahr.SelectedItem)
                    Dim l_Typisch = DirectCast(l_Seite.chartLastgang.DataSource, System.Data.DataTable)
                    Assert.Equal(12, l_Typisch.Columns.Count)
                    Assert.Equal(0.83, CDbl(l_Typisch.Rows(0)(0)), 2)

                    waehle(l_Seite, "Gemessen")
                    Assert.Equal(3, DirectCast(l_Seite.chartLastgang.DataSource, System.Data.DataTable).Columns.Count)
                End Using
            Finally
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltAnwenderdaten)
                l_Feld.SetValue(Nothing, Nothing)
                System.IO.File.Delete(l_Csv)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Ein eigener Lastgang (Suchen-Knopf, CSV-Datei) wird "Gemessen", dann Datei > Neu, während die Seite steht: die Seite
    ''' zeigt das neue Projekt mit "Typisch" (sein Profil, 12 Monatswerte statt der 3 Werte des alten Lastgangs), "Lastgang
    ''' verwenden" nicht angehakt und den Jahresverbrauch offen. Vorher blieb die Seite auf "Gemessen" mit dem alten Diagramm
    ''' und machte das neue Projekt zu "Gemessen" ohne Lastgang.
    ''' </summary>
    <Fact>
    Public Sub Neu_nachEigenemLastgang_ZeigtTypisch()
        Dim l_Feld As FieldInfo = GetType(ModPVscout).GetField("Database_Lastgaenge", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim l_AltAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim l_Csv As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "lastgang_" & Guid.NewGuid().ToString("N") & ".csv")
        System.IO.File.WriteAllLines(l_Csv, {"Profil;Messung", "Extern_Profil-Nr;Messung", "Datum;Zeit;Wert", "01.01.2017;00:00;1", "01.01.2017;00:15;2", "01.01.2017;00:30;3"})
        Using l_Start As New Programmstart()
            Try
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", System.IO.Path.Combine(System.IO.Path.GetTempPath(), "verbrauch_" & Guid.NewGuid().ToString("N")))
                Dim l_Db As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
                System.IO.Directory.CreateDirectory(l_Db)
                Dim l_Ordner As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
                While Not System.IO.Directory.Exists(System.IO.Path.Combine(l_Ordner.FullName, "008_Galnelio"))
                    l_Ordner = l_Ordner.Parent
                End While
                System.IO.File.Copy(System.IO.Path.Combine(l_Ordner.FullName, "008_Galnelio", "data", "Datenbank", "Datenbank_Lastprofil_Datasets.dat"),
                                    System.IO.Path.Combine(l_Db, "Datenbank_Lastprofil_Datasets.dat"))
                l_Feld.SetValue(Nothing, Nothing)
                Galnelio.Sprache.Sprache.readLanguageFile(ModPVscout.g_SettingsApplication.CultureInfo)
                ModPVscout.g_projekt = New Projekt()
                ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh = 3000D

                Using l_Hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    l_Hauptfenster.initialisieren()
                    l_Hauptfenster.ShowUserCtrl("Verbrauch", False)
                    Dim l_Seite = DirectCast(l_Hauptfenster.m_userFrame.SelectedElement, UserVerbrauch)
                    Using l_Antwort = DialogAntwort.Timer(l_Csv, Sub(p_Filter)
                                                                 End Sub)
                        l_Antwort.Start()
                        l_Seite.buDurchsuchenImport.PerformClick()
                    End Using
                    Assert.True(l_Seite.cbLastgangVerwenden.Checked)

                    l_Hauptfenster.mIDateiProjektNeu.PerformClick()
                    Assert.Equal("Typisch", l_Seite.comboLastgangTyp.SelectedComboBoxItemLanguage.TextKey)
                    Assert.Equal(Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.SynthetischesProfil.ToString(), ModPVscout.g_projekt.Lastgangtyp)
                    Assert.False(l_Seite.cbLastgangVerwenden.Checked)
                    Assert.False(l_Seite.tbGesamtverbauchJahr.ReadOnly)
                    Assert.Equal(12, DirectCast(l_Seite.chartLastgang.DataSource, System.Data.DataTable).Columns.Count)
                End Using
            Finally
                Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltAnwenderdaten)
                l_Feld.SetValue(Nothing, Nothing)
                System.IO.File.Delete(l_Csv)
            End Try
        End Using
    End Sub

    ''' <summary>Wählt die Lastgangart p_Art und bejaht die Frage, ob die Ergebnisse zurückgesetzt werden (Knöpfe: Nein, Ja).</summary>
    Private Shared Sub waehle(ByVal p_Seite As UserVerbrauch, ByVal p_Art As String)
        Using l_Timer As New System.Windows.Forms.Timer With {.Interval = 200}
            AddHandler l_Timer.Tick, Sub()
                                         Dim l_Frage = System.Windows.Forms.Application.OpenForms.OfType(Of Galnelio.Forms.FrmMsgBox)().FirstOrDefault(Function(f) f.Modal)
                                         If l_Frage Is Nothing Then Return
                                         l_Timer.Stop()
                                         VerbrauchTest.alleKnoepfe(l_Frage).Last().PerformClick()
                                     End Sub
            l_Timer.Start()
            p_Seite.comboLastgangTyp.SelectedIndex = Enumerable.Range(0, p_Seite.comboLastgangTyp.Items.Count).First(Function(i) DirectCast(p_Seite.comboLastgangTyp.Items(i), Galnelio.Controls.ComboBoxItemLanguage).TextKey = p_Art)
        End Using
    End Sub

End Class
