Imports System.IO
Imports Xunit

''' <summary>
''' Der Projektausdruck als PDF (Menü Drucken: ModuleDruck.starteProjektAusdruck, ModDruck.drucken
''' mit p_PrintToImgeToPDF): die gewählten Teile werden zu Seitenbildern und über den Report in eine
''' PDF-Datei neben der Projektdatei geschrieben.
''' </summary>
Public Class W20DruckTest

    ''' <summary>
    ''' Zwei Teile gewählt, die Materialliste ohne und mit Preisen: je Teil eine Seite, die PDF-Datei
    ''' (Projektdatei &amp; "AUS_BERICHT" &amp; ".Pdf") hat zwei Seiten.
    ''' </summary>
    <Fact>
    Public Sub ZweiTeileGewaehlt_PdfMitZweiSeiten()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Start As New W20Startzustand()
        Dim l_Projekt As New Projekt()
        l_Projekt.ProjektdateiNameMitPfad = Path.Combine(Path.GetTempPath(), "w20_druck_" & Guid.NewGuid().ToString("N"))
        Try
            ModPVscout.g_projekt = l_Projekt
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste, True)
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMateriallisteMitPreise, True)

            ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)

            Dim l_Dateien As String() = Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
            Assert.Single(l_Dateien)
            Dim l_Pdf As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(l_Dateien(0)))
            Assert.StartsWith("%PDF", l_Pdf)
            Assert.Equal(2, Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
        Finally
            ModPVscout.g_projekt = vorher
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
                File.Delete(l_Datei)
            Next
        End Try
    End Sub

End Class
