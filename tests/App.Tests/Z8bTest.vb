Imports System.IO
Imports Xunit

''' <summary>
''' Wave 16 (z8, issue 20): der Projektausdruck und die Exporte im laufenden Programm.
''' </summary>
Public Class Z8bTest

    ''' <summary>
    ''' AC-Anschlussplan und Materialliste gewählt, der Plan, wie ModPVscout.60 ihn anlegt (ein Wechselrichter,
    ''' die Hauptleitung), ohne Unterverteilung: init_ACPlan lässt den Plan dann aus (allow_ACPlan), die
    ''' Materialliste wird gedruckt, die PDF-Datei hat ihre eine Seite. Vorher druckte der Plan sein Deckblatt
    ''' ohne Stifte, und der ganze Ausdruck brach ohne Datei ab.
    ''' </summary>
    <Fact>
    Public Sub AcPlanOhneUnterverteilung_UebrigerAusdruckEntsteht()
        Dim vorher As Projekt = ModPVscout.g_projekt
        Dim l_Anzahlen As Dictionary(Of Integer, Integer) = Galnelio.PrintEngine.dictAnzahlen
        Dim l_Start As New W20Startzustand()
        Dim l_Projekt As Projekt = X20Test.vollesProjekt(Path.Combine(Path.GetTempPath(), "z8_ac_" & Guid.NewGuid().ToString("N")))
        Try
            ModPVscout.g_projekt = l_Projekt
            l_Projekt.ACAnschlussplan = New Galnelio.ACAnschlussPlan.ACAnschlussPlan()
            l_Projekt.ACAnschlussplan.HauptleitungAbHV = New Galnelio.ACAnschlussPlan.ItemHauptleitung()
            l_Projekt.ACAnschlussplan.addWechselrichter(New Galnelio.ACAnschlussPlan.ItemWechselrichter With {
                .Wechselrichter = CType(l_Projekt.Kombination.getKombinationen()(0).getVerschaltungen(False)(0).Wechselrichter, Global.PVscout.Artikel.Wechselrichter)})
            l_Projekt.ACAnschlussplan.aktualisiereWechselrichterListe()
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeStuecklisteMaterialliste, True)
            l_Projekt.setAuswahlAusdruck(DruckAuswahl.enumWasIstZuDrucken.DruckeACAnschlussplan, True)

            ModuleDruck.starteProjektAusdruck(l_Projekt, False, True, False, False)

            Dim l_Pdf As String = Text.Encoding.ASCII.GetString(File.ReadAllBytes(Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*").Single()))
            Assert.Equal(1, Text.RegularExpressions.Regex.Matches(l_Pdf, "/Type\s*/Page\b").Count)
        Finally
            ModPVscout.g_projekt = vorher
            Galnelio.PrintEngine.setAnzahl(l_Anzahlen)
            l_Start.Dispose()
            For Each l_Datei In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(l_Projekt.ProjektdateiNameMitPfad) & "*")
                File.Delete(l_Datei)
            Next
        End Try
    End Sub

    ''' <summary>
    ''' Beantwortet den Speichern-Dialog (Monos Dateidialog) mit p_Datei und schließt danach jede Meldung.
    ''' </summary>
    Private Shared Function dialogAntwort(ByVal p_Datei As String) As System.Windows.Forms.Timer
        Dim l_Timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler l_Timer.Tick, Sub()
                                     For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                         If Not l_Form.Modal Then Continue For
                                         Dim l_Alle = alle(l_Form).ToList()
                                         Dim l_Name = l_Alle.OfType(Of System.Windows.Forms.ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown)
                                         Dim l_Knopf = l_Alle.OfType(Of System.Windows.Forms.Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Save")
                                         If l_Name IsNot Nothing AndAlso l_Knopf IsNot Nothing Then
                                             l_Name.Text = p_Datei
                                             l_Knopf.PerformClick()
                                         Else
                                             l_Form.Close()
                                         End If
                                     Next
                                 End Sub
        Return l_Timer
    End Function

    Private Shared Iterator Function alle(ByVal p_Control As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
        For Each l_Kind As System.Windows.Forms.Control In p_Control.Controls
            Yield l_Kind
            For Each l_Enkel In alle(l_Kind)
                Yield l_Enkel
            Next
        Next
    End Function

    ''' <summary>
    ''' Datei &gt; Export &gt; Stückliste (mIDateiExportPVscoutStueckliste, starteStuecklistenExport) für das volle
    ''' Projekt (12 Module, ein Wechselrichter), die Spalten in den Einstellungen Artikelnummer, Anzahl, Einheit,
    ''' Bezeichnung, Position: die im Speichern-Dialog genannte Datei hat die Kopfzeile (die Position gibt keine
    ''' Spalte) und je Position eine Zeile in derselben Spaltenfolge, jede mit ";" am Ende.
    ''' </summary>
    <Fact>
    Public Sub DateiExportStueckliste_SchreibtDieCsvDatei()
        Dim l_Csv As String = Path.Combine(Path.GetTempPath(), "z8_stueckliste_" & Guid.NewGuid().ToString("N") & ".csv")
        Using l_Start As New W18Start()
            ModPVscout.g_projekt = X20Test.vollesProjekt(Path.Combine(Path.GetTempPath(), "z8_csv_" & Guid.NewGuid().ToString("N")))
            ModPVscout.g_SettingsApplication = New Galnelio.Settings With {
                .StuecklistenExportTextKeySpalte1 = "ARTIKELNUMMER", .StuecklistenExportTextKeySpalte2 = "ANZAHL_STK", .StuecklistenExportTextKeySpalte3 = "EINHEIT",
                .StuecklistenExportTextKeySpalte4 = "BEZEICHNUNG", .StuecklistenExportTextKeySpalte5 = "POSITION", .StuecklistenExportTextKeySpalte6 = "POSITION"}
            Using l_Hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                Using l_Antwort = dialogAntwort(l_Csv)
                    l_Antwort.Start()
                    l_Hauptfenster.mIDateiExportPVscoutStueckliste.PerformClick()
                End Using
            End Using

            Try
                Dim l_Stueck As String = Galnelio.Typ.Unit.STUECK.ToString()
                Assert.Equal({"ARTIKELNUMMER;ANZAHL_STK;EINHEIT;BEZEICHNUNG;", "M-400;""12"";" & l_Stueck & ";;", "WR-5;""1"";" & l_Stueck & ";;"}, File.ReadAllLines(l_Csv))
            Finally
                File.Delete(l_Csv)
            End Try
        End Using
    End Sub

End Class
