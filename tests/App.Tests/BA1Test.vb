Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Hilfe > Internetupdate, Programm (issue 21): der Dialog lädt die Versionsdatei des Servers
''' (id_get_programmupdate_releases) und vergleicht sie mit der Fassung des Programms; nur eine neuere
''' Fassung holt das Setup (id_get_programmupdate_setupdatei). Der Server steht unter der Vorgabe der
''' Einstellung UpdateServerAdresse (127.0.0.1:8766), hier ein Server des Tests, der sich die erfragten
''' Dateien merkt (der Stand-in stubs/Updateserver darf dann nicht auf diesem Port laufen).
''' </summary>
Public Class BA1Test

    Private Shared Function programmlauf(ByVal p_Serverfassung As String) As List(Of String)
        Dim l_Erfragt As New List(Of String)
        Using l_Server As New HttpListener()
            l_Server.Prefixes.Add("http://127.0.0.1:8766/")
            l_Server.Start()
            Dim l_Thread As New Threading.Thread(Sub()
                                                     Try
                                                         While l_Server.IsListening
                                                             Dim l_Kontext As HttpListenerContext = l_Server.GetContext()
                                                             Dim l_Datei As String = l_Kontext.Request.QueryString("id_webDateiname")
                                                             SyncLock l_Erfragt
                                                                 l_Erfragt.Add(l_Datei)
                                                             End SyncLock
                                                             If l_Datei = "id_get_programmupdate_releases" Then
                                                                 Dim l_Inhalt As Byte() = Text.Encoding.ASCII.GetBytes(p_Serverfassung & vbCrLf)
                                                                 l_Kontext.Response.OutputStream.Write(l_Inhalt, 0, l_Inhalt.Length)
                                                             Else
                                                                 l_Kontext.Response.StatusCode = 404
                                                             End If
                                                             l_Kontext.Response.Close()
                                                         End While
                                                     Catch ex As Exception
                                                     End Try
                                                 End Sub) With {.IsBackground = True}
            l_Thread.Start()

            ' wie performUpdate: Programmupdate angeboten, die Fassung des Programms gesetzt
            Using l_Start As New W18Start(), dlg As New FrmInternetUpdate(Nothing, "", Nothing, "", "", "", True, "", True, True, "")
                dlg.AktuelleProgrammVersion = GetType(FrmMain).Assembly.GetCustomAttribute(Of AssemblyInformationalVersionAttribute)().InformationalVersion
                dlg.Show()
                dlg.cChkProgram.Checked = True
                dlg.cCmdStart.PerformClick()
                Dim l_Ende As Date = Date.Now.AddSeconds(30)
                While dlg.DialogResult <> DialogResult.Cancel AndAlso Date.Now < l_Ende
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                End While
                Assert.Equal(DialogResult.Cancel, dlg.DialogResult)
                Assert.False(dlg.UpdateDurchgefuehrt)
            End Using
        End Using
        Return l_Erfragt
    End Function

    ''' <summary>Der Server nennt die Fassung des Programms: keine neuere, nur die Versionsdatei wird erfragt.</summary>
    <Fact>
    Public Sub Programmupdate_keine_neuere_Fassung()
        Dim l_Fassung As String = GetType(FrmMain).Assembly.GetCustomAttribute(Of AssemblyInformationalVersionAttribute)().InformationalVersion
        Assert.Equal({"id_get_programmupdate_releases"}, programmlauf(l_Fassung))
    End Sub

    ''' <summary>Eine neuere Fassung auf dem Server: der Dialog fragt nach ihrem Setup.</summary>
    <Fact>
    Public Sub Programmupdate_neuere_Fassung_holt_das_Setup()
        Assert.Equal({"id_get_programmupdate_releases", "id_get_programmupdate_setupdatei"}, programmlauf("99.0.0"))
    End Sub

    ''' <summary>
    ''' Einstellungen > Programm, angelegt und gefüllt wie zeigeProgrammEinstellungenAn: die gewählte Seite liegt unter der
    ''' Kartenleiste, nicht unter ihr verdeckt (FrmBase holt jedes hinzugefügte Steuerelement nach vorn).
    ''' </summary>
    <Fact>
    Public Sub Programmeinstellungen_Seite_unter_der_Kartenleiste()
        Dim l_Vorher As Galnelio.Settings = ModPVscout.g_SettingsApplication
        Dim l_Start As New W20Startzustand()
        Try
            ModPVscout.g_SettingsApplication = New Galnelio.Settings()
            Using l_Dlg As New FrmProgrammSetting(Nothing, "")
                l_Dlg.init(ModPVscout.g_SettingsApplication, AddressOf ModPVscout.ermittleDateiNamenAnhandKomplettenStandortIDUndLeiferanten, ModPVscout.getLieferantenVonEinerKonplettenID(ModPVscout.g_SettingsApplication.DefaultStandortID), New Galnelio.PVGenerator.FilterWechselrichterListe(), New Galnelio.PVGenerator.FilterPVModulListe(), "")
                l_Dlg.Show()
                l_Dlg.userRegisterkarten.setAktive(l_Dlg.pDachzeichnung.Name)
                Assert.True(l_Dlg.pDachzeichnung.Visible)
                Assert.True(l_Dlg.pDachzeichnung.Top >= l_Dlg.userRegisterkarten.Bottom)
            End Using
        Finally
            l_Start.Dispose()
            ModPVscout.g_SettingsApplication = l_Vorher
        End Try
    End Sub

    ''' <summary>
    ''' Bearbeiten > Datenbanken > Kunden (wie g_dlgMain_SetzeDatenbankenKundendaten): ohne Nachnamen weist Speichern den
    ''' Kunden ab, mit der Meldung des Codes (checkValues: Text 77172) in der Statuszeile und dem Feld rot; nichts geht an die
    ''' Benutzerdatenbank.
    ''' </summary>
    <Fact>
    Public Sub Kunde_ohne_Nachnamen_abgewiesen()
        Dim l_Start As New W20Startzustand()
        Dim l_Tip As System.Windows.Forms.ToolTip = ModPVscout.g_infoTip
        Dim l_Gespeichert As Boolean = False
        Try
            ModPVscout.g_infoTip = New System.Windows.Forms.ToolTip()
            Using l_Frm As New FrmKundendaten(Nothing, "", ModPVscout.getBenuterKundendatenDatabase(), Function(p_Text) CStr(p_Text))
                AddHandler l_Frm.schreibeKundendatenInBenutzerDatenbank, Sub(p_Sender, p_Kunde) l_Gespeichert = True
                l_Frm.userRegisterkarten.setAktive("TAB_EDIT")
                l_Frm.tbVorname.Text = "Eva"
                l_Frm.mbKundennummer.Text = Guid.NewGuid().ToString("N")

                l_Frm.btnSpeichern.PerformClick()

                Assert.Equal("77172", l_Frm.labStatus.Text)
                Assert.Equal(System.Drawing.Color.Red, l_Frm.tbNachname.BackColor)
                Assert.False(l_Gespeichert)
            End Using
        Finally
            ModPVscout.g_infoTip = l_Tip
            l_Start.Dispose()
        End Try
    End Sub

End Class
