Imports System.IO
Imports Xunit

''' <summary>
''' Der Lastgangimport der Verbrauchsseite (LastgangImport.startImportAndReturnLastprofil): sein Dateidialog nimmt
''' die Dateitypen aus dem Sprachtext "Textdateien (CSV-Datei) (*.csv)", und der gelesene Lastgang wird der des Projekts.
''' </summary>
Public Class LastgangImportTest

    ''' <summary>
    ''' Der Suchen-Knopf der Verbrauchsseite mit einer selbst geschriebenen CSV-Datei (drei Viertelstundenwerte in kW):
    ''' der Dialog zeigt den Dateityp aus der Sprachdatei (ohne den Text fehlte dem Filter "|*.csv", und sein Setzen
    ''' beendete das Programm), und der Lastgang des Projekts hat danach die drei Werte in W.
    ''' </summary>
    <Fact>
    Public Sub Verbrauchsseite_ImportierterLastgang_IstDerDesProjekts()
        Dim l_Csv As String = Path.Combine(Path.GetTempPath(), "lastgang_" & Guid.NewGuid().ToString("N") & ".csv")
        File.WriteAllLines(l_Csv, {"Profil;Messung", "Extern_Profil-Nr;Messung", "Datum;Zeit;Wert", "01.01.2017;00:00;1", "01.01.2017;00:15;2", "01.01.2017;00:30;3"})
        Dim l_Filter As String = Nothing
        Using l_Start As New Programmstart()
            Try
                Galnelio.Sprache.Sprache.readLanguageFile(ModPVscout.g_SettingsApplication.CultureInfo)
                ModPVscout.g_projekt = New Projekt()
                Using l_Hauptfenster As New FrmMain(), l_Seite As New UserVerbrauch()
                    ModPVscout.g_dlgMain = l_Hauptfenster
                    Using l_Antwort = DialogAntwort.Timer(l_Csv, Sub(p_Filter) l_Filter = p_Filter)
                        l_Antwort.Start()
                        l_Seite.buDurchsuchenImport.PerformClick()
                    End Using
                End Using

                Assert.Equal("Textdateien (CSV-Datei) (*.csv)", l_Filter)
                Dim l_Lastgang = ModPVscout.getAktuellenLastgang(False)
                Assert.Equal({1000.0, 2000.0, 3000.0}, l_Lastgang.Werte.Select(Function(w) w.Value_Watt_Strom).ToArray())
            Finally
                File.Delete(l_Csv)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Die Verbrauchsseite im Hauptfenster importiert einen eigenen Stundenlastgang (24 Werte 1 bis 24 kWh): der
    ''' Jahresverbrauch zeigt seine Summe, 300 kWh, und die Seite gibt sie dem Projekt. Vorher blieb er bei 0.
    ''' </summary>
    <Fact>
    Public Sub Verbrauchsseite_ImportierterLastgang_GibtSeineSummeAlsJahresverbrauch()
        Dim l_Csv As String = Path.Combine(Path.GetTempPath(), "lastgang_" & Guid.NewGuid().ToString("N") & ".csv")
        File.WriteAllLines(l_Csv, {"Profil;Messung", "Extern_Profil-Nr;Messung", "Datum;Zeit;Wert"}.Concat(Enumerable.Range(0, 24).Select(Function(h) String.Format("01.01.2025;{0:00}:00;{1}", h, h + 1))))
        Using l_Start As New Programmstart()
            Try
                Galnelio.Sprache.Sprache.readLanguageFile(ModPVscout.g_SettingsApplication.CultureInfo)
                ModPVscout.g_projekt = New Projekt()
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
                    Assert.Equal(300.0, l_Seite.tbGesamtverbauchJahr.getValueAsDouble(0))
                    Assert.Equal(300D, ModPVscout.g_projekt.Lastprofil_Gesamtleistung_kWh)
                End Using
            Finally
                File.Delete(l_Csv)
            End Try
        End Using
    End Sub

End Class

''' <summary>Beantwortet einen Datei-Dialog (unter Mono ein Formular): meldet seinen ersten Dateityp, trägt den Namen ein und bestätigt.</summary>
Friend Class DialogAntwort

    Public Shared Function Timer(ByVal p_Datei As String, ByVal p_Filter As Action(Of String)) As System.Windows.Forms.Timer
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
