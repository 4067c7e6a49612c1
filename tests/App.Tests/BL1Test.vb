Imports System.IO
Imports Xunit

''' <summary>
''' Wave 17 (bl1, issue 20): die Dateitypen der Speichern-Dialoge kommen aus der Sprachdatei des Programms.
''' </summary>
Public Class BL1Test

    ''' <summary>
    ''' Der PDF-Knopf der Seite Präsentation (Report → Ausdruck) mit angekreuztem PV-Generator: nach dem Lesen der
    ''' Sprachdatei, wie der Splash es tut, nimmt der Speichern-Dialog die Dateitypen aus dem Text
    ''' ANZEIGEN_DACH_DATEITYP an, und der Ausdruck landet unter dem im Dialog eingegebenen Namen. Ohne Sprachdatei
    ''' war der Schlüssel selbst der Filter, der Dialog wurde abgewiesen und keine Datei geschrieben.
    ''' </summary>
    <Fact>
    Public Sub PdfKnopf_DialogMitFilterAusSprachdatei_SchreibtDatei()
        Dim l_Start As New W18Start()
        Dim l_Projekt As Projekt = X20Test.vollesProjekt(Path.Combine(Path.GetTempPath(), "bl1_druck_" & Guid.NewGuid().ToString("N")))
        Dim l_Ziel As String = l_Projekt.ProjektdateiNameMitPfad & "_dialog.pdf"
        Dim l_Filter As String = Nothing
        Try
            Galnelio.Sprache.Sprache.readLanguageFile(ModPVscout.g_SettingsApplication.CultureInfo)
            ModPVscout.g_projekt = l_Projekt
            Using l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Report.UserPraesentation()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Seite.setAktiv()
                DirectCast(l_Seite.Controls.Find("cbDachzeichnungPVGenerator", True).Single(), Galnelio.Controls.CheckBoxLanguage).Checked = True
                Using l_Antwort = dialogAntwort(l_Ziel, Sub(p_Filter) l_Filter = p_Filter)
                    l_Antwort.Start()
                    DirectCast(l_Seite.Controls.Find("buPrintToPdf", True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()
                End Using
            End Using

            Assert.Equal("PDF (*.pdf)", l_Filter)
            Assert.True(File.Exists(l_Ziel))
            Assert.Equal(1, Text.RegularExpressions.Regex.Matches(Text.Encoding.ASCII.GetString(File.ReadAllBytes(l_Ziel)), "/Type\s*/Page\b").Count)
        Finally
            l_Start.Dispose()
            If File.Exists(l_Ziel) Then File.Delete(l_Ziel)
        End Try
    End Sub

    ''' <summary>
    ''' Der Export-Knopf der Seite Stückliste (UserStueckliste.cmExport_Click, beim Hauptfenster angemeldet wie
    ''' UserMainFrame es tut) für das volle Projekt: FrmMain.23 gibt ihn an den Export weiter (StartStuecklistenExport,
    ''' ModPVscout.52), dessen Speichern-Dialog die Dateitypen aus DATEITYP_CSV nimmt und die genannte Datei schreibt (ihre
    ''' Zeilen: ExportTest). Der Handler des Hauptfensters war leer, der Knopf tat nichts.
    ''' </summary>
    <Fact>
    Public Sub StuecklistenSeite_Export_SchreibtCsv()
        Dim l_Csv As String = Path.Combine(Path.GetTempPath(), "bl1_stueckliste_" & Guid.NewGuid().ToString("N") & ".csv")
        Dim l_Filter As String = Nothing
        Using l_Start As New W18Start()
            Galnelio.Sprache.Sprache.readLanguageFile(ModPVscout.g_SettingsApplication.CultureInfo)
            ModPVscout.g_projekt = X20Test.vollesProjekt(Path.Combine(Path.GetTempPath(), "bl1_csv_" & Guid.NewGuid().ToString("N")))
            Using l_Hauptfenster As New FrmMain(), l_Seite As New GUI.Warenkorb.UserStueckliste()
                ModPVscout.g_dlgMain = l_Hauptfenster
                ModPVscout.HauptfensterEventsAnbinden(l_Hauptfenster)
                l_Hauptfenster.addHandlers(l_Seite)
                Using l_Antwort = dialogAntwort(l_Csv, Sub(p_Filter) l_Filter = p_Filter)
                    l_Antwort.Start()
                    DirectCast(l_Seite.Controls.Find("buExport", True).Single(), Galnelio.Controls.ButtonLanguage).PerformClick()
                End Using
            End Using
            Try
                Assert.Equal("CSV (*.csv)", l_Filter)
                Assert.True(File.Exists(l_Csv))
            Finally
                If File.Exists(l_Csv) Then File.Delete(l_Csv)
            End Try
        End Using
    End Sub

    ''' <summary>Beantwortet den Speichern-Dialog (unter Mono ein Formular): meldet seinen ersten Dateityp, trägt den Namen ein und bestätigt.</summary>
    Private Shared Function dialogAntwort(ByVal p_Datei As String, ByVal p_Filter As Action(Of String)) As System.Windows.Forms.Timer
        Dim l_Timer As New System.Windows.Forms.Timer With {.Interval = 200}
        AddHandler l_Timer.Tick, Sub()
                                     For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                         If Not l_Form.Modal Then Continue For
                                         Dim l_Name = alleControls(l_Form).OfType(Of System.Windows.Forms.ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown)
                                         Dim l_Typen = alleControls(l_Form).OfType(Of System.Windows.Forms.ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList)
                                         If l_Typen IsNot Nothing AndAlso l_Typen.Items.Count > 0 Then p_Filter(l_Typen.Items(0).ToString())
                                         If l_Name IsNot Nothing AndAlso l_Form.AcceptButton IsNot Nothing Then
                                             l_Name.Text = p_Datei
                                             DirectCast(l_Form.AcceptButton, System.Windows.Forms.Button).PerformClick()
                                         Else
                                             l_Form.Close()
                                         End If
                                     Next
                                 End Sub
        Return l_Timer
    End Function

    Private Shared Iterator Function alleControls(ByVal p_Control As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
        For Each l_Kind As System.Windows.Forms.Control In p_Control.Controls
            Yield l_Kind
            For Each l_Enkel In alleControls(l_Kind)
                Yield l_Enkel
            Next
        Next
    End Function

End Class
