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

                ' der Speichern-Dialog (unter Mono ein Formular): den Namen eintragen und bestätigen
                Using l_Antwort As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler l_Antwort.Tick, Sub()
                                                   For Each l_Form As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
                                                       If Not l_Form.Modal Then Continue For
                                                       Dim l_Name = alleControls(l_Form).OfType(Of System.Windows.Forms.ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown)
                                                       Dim l_Typen = alleControls(l_Form).OfType(Of System.Windows.Forms.ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList)
                                                       If l_Typen IsNot Nothing AndAlso l_Typen.Items.Count > 0 Then l_Filter = l_Typen.Items(0).ToString()
                                                       If l_Name IsNot Nothing AndAlso l_Form.AcceptButton IsNot Nothing Then
                                                           l_Name.Text = l_Ziel
                                                           DirectCast(l_Form.AcceptButton, System.Windows.Forms.Button).PerformClick()
                                                       Else
                                                           l_Form.Close()
                                                       End If
                                                   Next
                                               End Sub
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

    Private Shared Iterator Function alleControls(ByVal p_Control As System.Windows.Forms.Control) As IEnumerable(Of System.Windows.Forms.Control)
        For Each l_Kind As System.Windows.Forms.Control In p_Control.Controls
            Yield l_Kind
            For Each l_Enkel In alleControls(l_Kind)
                Yield l_Enkel
            Next
        Next
    End Function

End Class
