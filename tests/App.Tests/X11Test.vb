Imports System.Reflection
Imports Galnelio.Berechnung.Elektrik.Lastprofil
Imports Xunit

''' <summary>
''' Verbrauch (issue 11): der Lastgang des Projekts aus der mitgelieferten Lastgangvorlage
''' (008_Galnelio/data/Datenbank, wie der Start sie in den Datenbankordner der Anwenderdaten kopiert).
''' </summary>
Public Class X11Test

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
