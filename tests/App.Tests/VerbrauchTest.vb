Imports System.Reflection
Imports Xunit
Imports System.Windows.Forms
Imports Galnelio.Berechnung.Elektrik.Lastprofil

''' <summary>
''' Der Verbrauch des Projekts: Jahresverbrauch, Lastgangvorlage und der daraus skalierte Lastgang.
''' </summary>
Public Class VerbrauchTest
    ' Verbrauch: die Lastgangvorlage eines Jahres, wie die Verbrauchsseite sie ablegt.
    ''' <summary>
    ''' Die Verbrauchsseite, wie die Navigation sie zeigt (ShowUserCtrl "Verbrauch"): ein Klick auf
    ''' ihren Vorlagen-Knopf (btnHelp_Vorlage_Lastgang_Click) legt die mitgelieferte Vorlage des
    ''' gewählten Jahres (2015, My.Resources.daten_lastprofil2015, im Format des Lastgangimports) in
    ''' den Ordner der Hilfedateien (den Programmordner); vorher kam UserVerbrauch.3 nicht in den Build,
    ''' der Knopf war nie angelegt.
    ''' </summary>
    <Fact>
    Public Sub Lastgangvorlage_des_gewaehlten_Jahres()
        ' im Programmordner, auch wo dessen Name ohne Trennzeichen endet (wie unter dem Testlauf)
        Dim l_Datei As String = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Galnelio.Sprache.Sprache.getText(67446) & "2015" & Galnelio.Sprache.Sprache.getText(209557))
        Using l_Start As New Programmstart()
            Try
                ModPVscout.g_projekt = New Projekt()
                Using hauptfenster As New FrmMain()
                    ModPVscout.g_dlgMain = hauptfenster
                    hauptfenster.initialisieren()
                    hauptfenster.ShowUserCtrl("Verbrauch", False)
                    Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, UserVerbrauch)
                    l_Seite.uctrlVerbrauch_Jahr.Value = 2015
                    GetType(System.Windows.Forms.Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Seite.btnHelp_Vorlage_Lastgang, {EventArgs.Empty})
                End Using
                Dim l_Zeilen As String() = System.IO.File.ReadAllLines(l_Datei, System.Text.Encoding.Default)
                Assert.Equal("Profil;H0", l_Zeilen(0))
                Assert.StartsWith("01.01.2015;", l_Zeilen(3))
            Finally
                System.IO.File.Delete(l_Datei)
            End Try
        End Using
    End Sub

    ' Verbrauch: der Jahresverbrauch der Verbrauchsseite, wie UserVerbrauch.4 ihn beim
    ' Verlassen des Felds behandelt (vorher nicht im Build, das Feld hatte keinen Handler).

    ''' <summary>
    ''' Die Verbrauchsseite, wie die Navigation sie zeigt (ShowUserCtrl "Verbrauch"): ein neuer
    ''' Jahresverbrauch, beim Verlassen des Felds bestätigt (Ergebnisse zurücksetzen: Ja), markiert
    ''' das Projekt als geändert und geht beim Verlassen der Seite ans Projekt; abgelehnt (Nein)
    ''' steht der vorige Wert wieder im Feld.
    ''' </summary>
    <Theory>
    <InlineData(True, 5200.0)>
    <InlineData(False, 4000.0)>
    Public Sub Neuer_Jahresverbrauch_beim_Verlassen_des_Felds(p_Ja As Boolean, p_Erwartet As Double)
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh = 4000D
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.ShowUserCtrl("Verbrauch", False)
                Dim l_Seite = DirectCast(hauptfenster.m_userFrame.SelectedElement, UserVerbrauch)
                ModPVscout.g_projekt.Geaendert = False
                l_Seite.tbGesamtverbauchJahr.setValue(5200D)
                ' die Frage, ob die Ergebnisse zurückgesetzt werden (Knöpfe: Nein, Ja), beantworten
                Dim l_Timer As New Timer With {.Interval = 200}
                AddHandler l_Timer.Tick, Sub()
                                             Dim l_Frage = Application.OpenForms.OfType(Of Galnelio.Forms.FrmMsgBox)().FirstOrDefault(Function(f) f.Modal)
                                             If l_Frage Is Nothing Then Return
                                             l_Timer.Stop()
                                             Dim l_Knoepfe = alleKnoepfe(l_Frage)
                                             l_Knoepfe(If(p_Ja, l_Knoepfe.Count - 1, 0)).PerformClick()
                                         End Sub
                l_Timer.Start()
                GetType(Control).GetMethod("OnLostFocus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(l_Seite.tbGesamtverbauchJahr.Controls.Find("txtValue", True)(0), {EventArgs.Empty})
                l_Timer.Dispose()
                Assert.True(ModPVscout.g_projekt.Geaendert)
                l_Seite.setDeaktiv()
                Assert.Equal(CDec(p_Erwartet), ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh)
            End Using
        End Using
    End Sub

    Friend Shared Function alleKnoepfe(ByVal p_Ctrl As Control) As List(Of Button)
        Dim l_Liste As New List(Of Button)
        For Each l_Ctrl As Control In p_Ctrl.Controls
            If TypeOf l_Ctrl Is Button Then l_Liste.Add(DirectCast(l_Ctrl, Button))
            l_Liste.AddRange(alleKnoepfe(l_Ctrl))
        Next
        Return l_Liste
    End Function

    ' Verbrauch: der Lastgang des Projekts aus der mitgelieferten Lastgangvorlage
    ' (008_Galnelio/data/Datenbank, wie der Start sie in den Datenbankordner der Anwenderdaten kopiert).

    Private Shared Function repoOrdner() As String
        Dim l_Ordner As New System.IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not System.IO.Directory.Exists(System.IO.Path.Combine(l_Ordner.FullName, "008_Galnelio"))
            l_Ordner = l_Ordner.Parent
        End While
        Return l_Ordner.FullName
    End Function

    ''' <summary>
    ''' Ein synthetisches Haushaltsprofil mit 3000 kWh im Jahr: getAktuellenLastgang nimmt die Vorlage
    ''' des Datenjahrs 2010 aus der Datenbank (getLastgaengeDatabase) und skaliert sie auf den
    ''' Jahresverbrauch. Die Vorlage hat 12 Monatsmittel, im Jahr 4034,88 kWh (Summe Monatsmittel x
    ''' Stunden des Monats, Dezember mit der Dauer des Novembers); Faktor 3000 / 4034,88 = 0,743516:
    ''' Januar 560 W gibt 416,37 W, Dezember 580 W gibt 431,24 W.
    ''' </summary>
    <Fact>
    Public Sub Verbrauch_SynthetischesProfil_AufJahresverbrauchSkaliert()
        Dim l_Feld As FieldInfo = GetType(ModPVscout).GetField("Database_Lastgaenge", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim l_AltAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim l_AltProjekt As Projekt = ModPVscout.g_projekt
        Try
            Dim l_Anwender As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "x11_" & Guid.NewGuid().ToString("N"))
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Anwender)
            Dim l_Db As String = ModPfadangaben.getPfadDatabaseInklDirectorySeparatorChar()
            System.IO.Directory.CreateDirectory(l_Db)
            System.IO.File.Copy(System.IO.Path.Combine(repoOrdner(), "008_Galnelio", "data", "Datenbank", "Datenbank_Lastprofil_Datasets.dat"),
                                System.IO.Path.Combine(l_Db, "Datenbank_Lastprofil_Datasets.dat"))
            l_Feld.SetValue(Nothing, Nothing)

            Dim l_Profil As New System.Text.StringBuilder()
            Using l_Writer As New System.IO.StringWriter(l_Profil)
                Call New System.Xml.Serialization.XmlSerializer(GetType(Profil)).Serialize(l_Writer, Profil.Haushalt_ermittelt)
            End Using
            ModPVscout.g_projekt = New Projekt()
            ModPVscout.g_projekt.Lastgangtyp = Galnelio.Berechnung.Elektrik.ModAllgemein.LastgangTyp.SynthetischesProfil.ToString()
            ModPVscout.g_projekt.LastprofilDaten = l_Profil.ToString()
            ModPVscout.g_projekt.Lastprofil_Datenjahr = "2010"
            ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh = 3000D

            Dim l_Lastgang As Lastprofil_Data = ModPVscout.getAktuellenLastgang(False)

            Assert.Equal(12, l_Lastgang.Werte.Length)
            Assert.Equal(New DateTime(2010, 1, 1), l_Lastgang.Werte(0).Zeitpunkt)
            Assert.Equal(416.37, l_Lastgang.Werte(0).Value_Watt_Strom, 2)
            Assert.Equal(431.24, l_Lastgang.Werte(11).Value_Watt_Strom, 2)
        Finally
            ModPVscout.g_projekt = l_AltProjekt
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltAnwenderdaten)
            l_Feld.SetValue(Nothing, Nothing)
        End Try
    End Sub

End Class
