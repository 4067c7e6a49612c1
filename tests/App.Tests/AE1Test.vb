Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Wave 16 (ae1, issue 20): die Teile des Projektausdrucks, die die Seite Präsentation (Report → Ausdruck) erst jetzt
''' anbietet, auf der Seite gewählt und als PDF gedruckt (ModuleDruck.starteProjektAusdruck, wie der PDF-Knopf).
''' </summary>
Public Class AE1Test

    ''' <summary>
    ''' Legt die Seite an, wie der Schritt sie zeigt, kreuzt p_Kaestchen an, lässt p_VorDemDruck laufen und druckt;
    ''' gibt die Seitenzahl der PDF-Datei zurück (-1 ohne Datei).
    ''' </summary>
    Private Shared Function druckeVonDerSeite(ByVal p_Projekt As Projekt, ByVal p_Kaestchen As String(), Optional ByVal p_VorDemDruck As Action(Of GUI.Report.UserPraesentation) = Nothing) As Integer
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New W18Start()
        Try
            ModPVscout.g_projekt = p_Projekt
            Using l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Report.UserPraesentation()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Seite.setAktiv()
                If p_VorDemDruck IsNot Nothing Then p_VorDemDruck(l_Seite)
                For Each l_Name In p_Kaestchen
                    DirectCast(l_Seite.Controls.Find(l_Name, True).Single(), Galnelio.Controls.CheckBoxLanguage).Checked = True
                Next
                Galnelio.PrintEngine.setAnzahl(Enumerable.Range(0, 40).ToDictionary(Function(i) i, Function(i) 1))
                ModuleDruck.starteProjektAusdruck(p_Projekt, False, True, False, False)
            End Using
            Dim l_Dateien As String() = Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(p_Projekt.ProjektdateiNameMitPfad) & "*")
            If l_Dateien.Length = 0 Then Return -1
            Return Text.RegularExpressions.Regex.Matches(Text.Encoding.ASCII.GetString(File.ReadAllBytes(l_Dateien.Single())), "/Type\s*/Page\b").Count
        Finally
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(p_Projekt.ProjektdateiNameMitPfad) & "*")
                File.Delete(l_Datei)
            Next
        End Try
    End Function

    Private Shared Function projekt(ByVal p_Name As String) As Projekt
        Return X20Test.vollesProjekt(Path.Combine(Path.GetTempPath(), "ae1_" & p_Name & "_" & Guid.NewGuid().ToString("N")))
    End Function

    ''' <summary>
    ''' Die Zusammenfassung (Rahmen Zusammenfassung, Kästchen Projektübersicht) eines Projekts mit einem von Hand
    ''' eingegebenen Standort, dessen Zonen auf der Standortseite gewählt sind: Deckblatt und Zählpunktseite, 2 Seiten.
    ''' Vorher lag das Kästchen auf keinem Rahmen der Seite.
    ''' </summary>
    <Fact>
    Public Sub Zusammenfassung_AufDerSeiteGewaehlt_ZweiSeiten()
        Dim l_Projekt As Projekt = projekt("zf")
        l_Projekt.Standort = New Galnelio.Standort.Standort("")
        l_Projekt.Windlastzone = Galnelio.Standort.Typ.Windlastzone.WLZ_DE_2
        l_Projekt.Schneelastzone = Galnelio.Standort.Typ.Schneelastzone.SLZ_DE_2
        l_Projekt.Gelaendekategorie = Galnelio.Standort.Typ.Gelaendekategorie.GELAENDEKATEGORIE_DE_2
        Assert.Equal(2, druckeVonDerSeite(l_Projekt, {"cbProjektUebersicht"}))
    End Sub

    ''' <summary>
    ''' Ertragsminderung und Materialliste gewählt, das Projekt noch ohne Standort: createPrintRangeErtragsminderung
    ''' gibt dann Nothing, die Seite entfällt und die Materialliste wird gedruckt (1 Seite). Solange die Funktion Object
    ''' zurückgab, fand der spät gebundene Aufruf von addPrintRage zu Nothing keine Überladung, und der ganze Ausdruck
    ''' brach ohne Datei ab.
    ''' </summary>
    <Fact>
    Public Sub Ertragsminderung_OhneStandort_UebrigerAusdruckEntsteht()
        Dim l_Projekt As Projekt = projekt("em")
        Assert.Null(l_Projekt.Standort)
        Assert.Equal(1, druckeVonDerSeite(l_Projekt, {"cbErtragsminderung", "cbStuecklisteMaterialliste"}))
        Assert.True(l_Projekt.getAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeErtragsminderung))
    End Sub

    ''' <summary>
    ''' Eigene Seiten: ein Bild mit Text über den Knopf Eigene Seiten im Dialog abgelegt, das Kästchen Eigene Seiten
    ''' (Rahmen Optionale Ausdrucke) gewählt: die Fotoseite, 1 Seite.
    ''' </summary>
    <Fact>
    Public Sub EigeneSeiten_AufDerSeiteGewaehlt_Fotoseite()
        Dim l_Projekt As Projekt = projekt("es")
        Using l_Bild As New Drawing.Bitmap(400, 300)
            l_Bild.SetResolution(96, 96) ' wie ein Bild aus einer Datei (der Klick auf den Platz lädt es von dort)
            Assert.Equal(1, druckeVonDerSeite(l_Projekt, {"cbEigeneSeiten"},
                Sub(l_Seite)
                    Using l_Antwort As New Timer With {.Interval = 200}
                        AddHandler l_Antwort.Tick, Sub()
                                                       For Each l_Dialog In Application.OpenForms.OfType(Of FrmAusdruckErweiterung)().ToList()
                                                           l_Antwort.Stop()
                                                           DirectCast(l_Dialog.Controls.Find("PicGruppe1_1", True).Single(), Galnelio.Controls.PictureBox).Image = l_Bild
                                                           DirectCast(l_Dialog.Controls.Find("TboGruppe1_1", True).Single(), Galnelio.Controls.TextBox).Text = "Zählerschrank"
                                                           DirectCast(l_Dialog.Controls.Find("buFrmBaseOk", True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()
                                                           If l_Dialog.Visible Then l_Dialog.Close()
                                                       Next
                                                   End Sub
                        l_Antwort.Start()
                        DirectCast(l_Seite.Controls.Find("buEigeneAusdruckseite", True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()
                    End Using
                End Sub))
        End Using
    End Sub

    ''' <summary>
    ''' Monitoring gewählt (die Seite bietet es nicht an; das Projekt trägt die Wahl, wie eine geladene Projektdatei):
    ''' die erste Seite mit dem Einleitungstext, 1 Seite. Vorher blieb das Kennzeichen der ersten Seite gesetzt, wenn
    ''' sie den letzten (hier: keinen) Eingangsblock trug, hasMorePages blieb True und der Ausdruck endete nie.
    ''' </summary>
    <Fact>
    Public Sub Monitoring_EineSeite()
        Dim l_Projekt As Projekt = projekt("mo")
        l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeMonitoring, True)
        Assert.Equal(1, druckeVonDerSeite(l_Projekt, {}))
    End Sub

End Class
