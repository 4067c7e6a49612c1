Imports System.Net
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit
Imports System.Linq
Imports Galnelio.Controls.Navigation

''' <summary>
''' Das Menü Hilfe: Internetupdate (Programm, Datenbanken) und Info.
''' </summary>
Public Class HilfeMenueTest
    ' Hilfe > Internetupdate, Programm: der Dialog lädt die Versionsdatei des Servers
    ' (id_get_programmupdate_releases) und vergleicht sie mit der Fassung des Programms; nur eine neuere
    ' Fassung holt das Setup (id_get_programmupdate_setupdatei). Der Server steht unter der Vorgabe der
    ' Einstellung UpdateServerAdresse (127.0.0.1:8766), hier ein Server des Tests, der sich die erfragten
    ' Dateien merkt und das Setup p_Setup ausliefert, wenn es gegeben ist (der Stand-in stubs/Updateserver darf dann nicht
    ' auf diesem Port laufen).
    Private Shared Function programmlauf(ByVal p_Serverfassung As String, Optional ByVal p_Setup As Byte() = Nothing) As List(Of String)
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
                                                             ElseIf l_Datei = "id_get_programmupdate_setupdatei" AndAlso p_Setup IsNot Nothing Then
                                                                 l_Kontext.Response.OutputStream.Write(p_Setup, 0, p_Setup.Length)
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
            Using l_Start As New Programmstart(), dlg As New FrmInternetUpdate(Nothing, "", Nothing, "", "", "", True, "", True, True, "")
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
                Assert.Equal(p_Setup IsNot Nothing, dlg.UpdateDurchgefuehrt)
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

    ''' <summary>Der Server liefert das Setup der neueren Fassung: es liegt danach auf dem Desktop, benannt nach Produkt und Fassung.</summary>
    <Fact>
    Public Sub Programmupdate_neuere_Fassung_legt_das_Setup_auf_den_Desktop()
        Dim l_Desktop As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
        Dim l_Angelegt As Boolean = Not IO.Directory.Exists(l_Desktop)
        IO.Directory.CreateDirectory(l_Desktop)
        Dim l_Setup As String = IO.Path.Combine(l_Desktop, GetType(FrmMain).Assembly.GetCustomAttribute(Of AssemblyProductAttribute)().Product & "99.0.0")
        Try
            programmlauf("99.0.0", {1, 2, 3})
            Assert.Equal(New Byte() {1, 2, 3}, IO.File.ReadAllBytes(l_Setup))
        Finally
            IO.File.Delete(l_Setup)
            If l_Angelegt Then IO.Directory.Delete(l_Desktop)
        End Try
    End Sub

    ' Internet-Update: der Dialog, den Hilfe > Internetupdate öffnet (ModPVscout.24 performUpdate),
    ' mit den Steuerelementen seines Designers (Kästchen, Start, Fortschritt, Protokoll) und den Arbeiten
    ' im Hintergrund, die Start anwirft.

    Private Shared Function neuerDialog() As FrmInternetUpdate
        ' wie performUpdate ihn anlegt: Programm-, Datenbank- und Standortupdate angeboten
        Return New FrmInternetUpdate(Nothing, "", Nothing, "", "", "", True, "", True, True, "")
    End Function

    Private Shared Sub warteBisLaufEndet(ByVal p_Dialog As FrmInternetUpdate)
        Dim ende As Date = Date.Now.AddSeconds(30)
        While p_Dialog.DialogResult <> DialogResult.Cancel AndAlso Date.Now < ende
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    ''' <summary>
    ''' Nach Updates sehen (Datenbanken): erst das angehakte Kästchen gibt Start frei; der Lauf endet ohne
    ''' Fehler mit "keine Änderungen" im Protokoll, voller Fortschrittsanzeige, und der Dialog gibt Abbrechen.
    ''' </summary>
    <Fact>
    Public Sub Datenbanklauf_meldet_keine_Aenderungen()
        Using l_Start As New Programmstart(), dlg As FrmInternetUpdate = neuerDialog()
            dlg.Show()
            Assert.False(dlg.cCmdStart.Enabled)
            dlg.cChkCatalog.Checked = True
            Assert.True(dlg.cCmdStart.Enabled)

            dlg.cCmdStart.PerformClick()
            warteBisLaufEndet(dlg)

            Assert.Equal(DialogResult.Cancel, dlg.DialogResult)
            Assert.Contains("NOCHANGES", dlg.cRTbExt.Text)
            Assert.Equal(100, dlg.cPbCatalog.Value)
        End Using
    End Sub

    ''' <summary>
    ''' Solange eine Arbeit läuft (das Programmupdate wartet zuerst eine Sekunde), lässt sich der Dialog
    ''' nicht schließen; nach dem Lauf schon.
    ''' </summary>
    <Fact>
    Public Sub Schliessen_waehrend_des_Laufs_abgelehnt()
        Using l_Start As New Programmstart(), dlg As FrmInternetUpdate = neuerDialog()
            dlg.Show()
            dlg.cChkProgram.Checked = True
            dlg.cCmdStart.PerformClick()

            dlg.Close()
            Assert.True(dlg.Visible)

            warteBisLaufEndet(dlg)
            dlg.Close()
            Assert.False(dlg.Visible)
        End Using
    End Sub

    ' Im Hauptfenster, wie der Start es baut: die Standortmaske zeigt den Standort
    ' des Projekts, die gewählte Sprache bleibt über einen Neustart.

    ''' <summary>
    ''' Hilfe > Info: das Infofenster zeigt die Programmversion (ihr Feld blieb leer) auf seinem Hintergrund.
    ''' </summary>
    <Fact>
    Public Sub Info_zeigt_die_Programmversion()
        Using l_Start As New Programmstart()
            ModPVscout.g_projekt = New Projekt()
            Using hauptfenster As New FrmMain()
                ModPVscout.g_dlgMain = hauptfenster
                hauptfenster.initialisieren()
                hauptfenster.Show()
                hauptfenster.mIHilfeInfo.PerformClick()
                Using info = System.Windows.Forms.Application.OpenForms.OfType(Of LANDANEX.FrmAbout)().Single()
                    Assert.Equal(GetType(FrmMain).Assembly.GetCustomAttribute(Of AssemblyInformationalVersionAttribute)().InformationalVersion, info.labVersion.Text)
                    Assert.NotNull(info.BackgroundImage)
                End Using
            End Using
        End Using
    End Sub

End Class
