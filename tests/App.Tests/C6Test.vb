Imports System.IO
Imports Xunit

''' <summary>
''' Der Projektausdruck von der Seite Präsentation aus (Navigation Report → Ausdruck): die Seite, wie
''' UserMainFrame sie anlegt und der Schritt sie zeigt (setAktiv), ihre Kästchen melden die Auswahl über
''' das Hauptfenster an das Projekt, ihr PDF-Knopf druckt die gewählten Seiten.
''' </summary>
Public Class C6Test

    Private Shared Sub kreuzeAn(ByVal p_Seite As GUI.Report.UserPraesentation, ByVal p_Name As String)
        DirectCast(p_Seite.Controls.Find(p_Name, True).Single(), Galnelio.Controls.CheckBoxLanguage).Checked = True
    End Sub

    ''' <summary>
    ''' Auf der Seite Dachzeichnung PV-Generator, Auslegung, Materialliste und Finanzplan angekreuzt: die
    ''' Druckknöpfe werden frei, das Projekt hat die vier Teile gewählt, und der Ausdruck mit den Anzahlen, die
    ''' der PDF-Knopf übergibt (praesentationSeitenErzeugen, hier ohne Speichern-Dialog), hat 1 + 1 + 1 + 2 = 5
    ''' Seiten. Ohne Steuerelemente lief setAktiv auf Nothing; ohne Anzahlfelder gab der Knopf keine Anzahlen
    ''' (Nothing), und der Druck brach an der ersten Seite ab.
    ''' </summary>
    <Fact>
    Public Sub VierTeileAufDerSeiteGewaehlt_PdfMitFuenfSeiten()
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New W18Start()
        Dim l_Projekt As Projekt = X20Test.vollesProjekt(Path.Combine(Path.GetTempPath(), "c6_druck_" & Guid.NewGuid().ToString("N")))
        Try
            ModPVscout.g_projekt = l_Projekt
            Using l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Report.UserPraesentation()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Seite.setAktiv()
                Assert.False(l_Seite.Controls.Find("buPrintToPdf", True).Single().Enabled)

                For Each l_Name In {"cbDachzeichnungPVGenerator", "cbAuslegungInfo", "cbStuecklisteMaterialliste", "cbWirtschaftlichkeitFinanzplan"}
                    kreuzeAn(l_Seite, l_Name)
                Next

                Assert.True(l_Seite.Controls.Find("buPrintToPdf", True).Single().Enabled)
                Assert.True(l_Projekt.getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeDachzeichnungPVGenerator))
                Assert.True(l_Projekt.getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeWirtschaftlichkeitFinanzplan))
                Assert.False(l_Projekt.getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMateriallisteMitPreise))

                ' der PDF-Knopf gibt die Anzahlen der Seite an den Druck (eventSetMultipageanzahlen) und druckt; sein
                ' Speichern-Dialog (falls einer kommt) wird geschlossen, der Ausdruck dann ohne Dialog neben die Projektdatei
                Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                                       If l_Form.Modal Then l_Form.Close()
                                                   Next
                                               End Sub
                    l_Antwort.Start()
                    DirectCast(l_Seite.Controls.Find("buPrintToPdf", True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()
                End Using
                l_Projekt.praesentationSeitenErzeugen(False, True, False, False)
            End Using

            Dim l_Pdf As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*").Single()))
            Assert.Equal(5, Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
        Finally
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
                If Environment.GetEnvironmentVariable("C6_PDF") IsNot Nothing Then File.Copy(l_Datei, "/tmp/c6_ausdruck.pdf", True)
                File.Delete(l_Datei)
            Next
        End Try
    End Sub

End Class
