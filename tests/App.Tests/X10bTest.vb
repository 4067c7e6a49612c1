Imports System.IO
Imports Xunit

''' <summary>
''' Der Projektausdruck (Menü Drucken: ModuleDruck.starteProjektAusdruck) auf einem Rechner, auf dem
''' noch keine Anwenderdaten eingetragen sind.
''' </summary>
Public Class X10bTest

    ''' <summary>
    ''' Nur der Finanzplan gewählt, keine Anwenderdaten (eigener, leerer Anwenderdatenordner): die
    ''' PDF-Datei hat 2 Seiten und heißt Projektdatei &amp; "AUS_BERICHT" &amp; ".Pdf"; vorher brach der
    ''' Finanzplan an MarktintegrationsmodellBeruecksichtigen (Anwenderdaten Nothing) ab, und der
    ''' Dateiname hatte keinen Punkt vor der Endung.
    ''' </summary>
    <Fact>
    Public Sub FinanzplanOhneAnwenderdaten_PdfMitZweiSeiten()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_AltAnwenderdaten As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New W20Startzustand()
        Dim l_Projekt As Projekt = X20Test.vollesProjekt(Path.Combine(Path.GetTempPath(), "x10b_druck_" & Guid.NewGuid().ToString("N")))
        Try
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_Projekt.ProjektdateiNameMitPfad & "_cfg")
            l_Projekt.Anwenderdaten = Nothing
            ModPVscout.g_projekt = l_Projekt
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan, True)

            ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)

            Dim l_Datei As String = Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*.*").Single()
            Assert.Equal(l_Projekt.ProjektdateiNameMitPfad & "AUS_BERICHT.Pdf", l_Datei)
            Assert.Equal(2, Text.RegularExpressions.Regex.Matches(Text.Encoding.ASCII.GetString(File.ReadAllBytes(l_Datei)), "/Type\s*/Page\b").Count)
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", l_AltAnwenderdaten)
            ModPVscout.g_projekt = vorher
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
                File.Delete(l_Datei)
            Next
        End Try
    End Sub

End Class
