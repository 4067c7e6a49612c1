' Downloads a server-side list of database files, compares it with the local database folder,
' deletes local files the list no longer names, and fetches new or changed files one by one into
' that folder, reporting progress and errors through the form. The list file lands in the
' temporary update directory first. Its parsed entries drive both the deletion pass and the
' download queue, and a separately fetched last-edit marker is stored under the key Start_. Shared
' fields hold the local root, the current target file and the last result code, which later steps
' and the error handler read. The form also toggles the catalog controls, refreshes the proxy and
' opens the EULA file.
Imports Galnelio.Language
Imports Galnelio.Web

Partial Public Class FrmInternetUpdate
    Inherits FrmBase

    ''' <summary>
    ''' Root of the local database tree that is scanned for *.db files. DownloadProcessDatenbanken
    ''' strips a trailing separator from it, so later uses see it without one.
    ''' </summary>
    Private m_LocalDirDatenbank As String

    ''' <summary>
    ''' Result code of the most recent download: 0 means success, and any exception in
    ''' DownloadProcessDatenbanken sets it to 1000.
    ''' </summary>
    Private m_fcodeDatenbank As Integer

    ''' <summary>
    ''' Path currently being written by a download. It is reset to an empty string after the
    ''' process, including in Finally.
    ''' </summary>
    Private m_filenameDatenbank As String

#Region "Herunterladen der Datenbank über ein Programmupdate"
#Region "Herunterladen von Zusatzdatenbanken"
    ''' <summary>
    ''' Prozess, in dem die Datenbanken für LANDANEX Plan heruntergeladen werden
    ''' </summary>
    ''' <remarks>
    ''' Die heruntergeladenen Daten weden vorerst in ein temp-Verzeichnis in den lokalen Appdata-Pfad des Users gespeichert.
    ''' Somit muss der Nutzer nicht als Admin angemeldet sein.
    ''' </remarks>
    Private Sub DownloadProcessDatenbanken()
        Dim sErrorFile As String
        Dim fiErr As IO.FileInfo
        Dim dbFile As String

        Threading.Thread.Sleep(1000)
        sErrorFile = ""

        Try
            ''''''''''''''''''''''''''''''''''''''''''''''''''
            ' Datenbanken herunterladen
            '
            m_filenameDatenbank = IO.Path.Combine(Me.m_LocalDirTempInternetUpdateFiles, "datenbanken.lst")
            ' The list is fetched without a progress callback. shouldStoppDatenbankUpdate is
            ' passed so the download can be stopped, and a non-zero return skips all further
            ' database work.
            m_fcodeDatenbank = ModWeb.downloadFileViaHTTP(getDatenbankupdateCheckdatei(), _
                                                          m_filenameDatenbank, _
                                                          AddressOf shouldStoppDatenbankUpdate, _
                                                          Nothing, _
                                                          True, _
                                                          Me.m_LoginUser, Me.m_LoginPass, _
                                                          GetWebProxy())

            If Me.m_fcodeDatenbank <> 0 Then
                ' Oh je, da ist etwas schief gegangen
                Me.WriteErrorLog(GetTranslate("MsgFehlerDatenbankDownload"), Me.m_fcodeDatenbank, True)
                Threading.Thread.Sleep(550)
            Else
                Dim lst As Hashtable = New Hashtable()
                ' Reading the list may throw on a line with too few parts, in which case the
                ' reader is not reached by Close and the outer Catch reports code 1000.
                Dim srlstrFiles As IO.StreamReader = New IO.StreamReader(m_filenameDatenbank)
                Do Until srlstrFiles.Peek() = -1
                    Dim linie As String = srlstrFiles.ReadLine.Trim()
                    Dim key As String

                    If String.IsNullOrEmpty(linie) Then
                        Continue Do
                    Else
                        ' Keeps a line when it contains neither RedSun nor Velterex
                        ' (case-insensitive), or when it contains Entwickler (case-sensitive). The
                        ' next test then drops lines containing velterex unless they also contain
                        ' db_wetter.
                        If (linie.ToLower.IndexOf("RedSun".ToLower) = -1 AndAlso linie.ToLower.IndexOf("Velterex".ToLower) = -1) OrElse (linie.IndexOf("Entwickler") <> -1) Then
                            If (linie.ToLower.IndexOf("db_wetter".ToLower) <> -1 OrElse linie.ToLower.IndexOf("velterex".ToLower) = -1) Then
                                ' Each line is read as "value key" split on single spaces. For
                                ' example, "a_2.db sub\a.db" gives key sub\a.db, a path relative
                                ' to the database root, and value a_2.db.
                                Dim strAr() As String = linie.Split(CType(" ", Char))
                                key = strAr(1)
                                ' The first line for a key wins and later duplicates are ignored,
                                ' so Add never throws here.
                                If Not lst.Contains(key) Then
                                    If ModDeveloper.FullDebug Then
                                        lst.Add(key, strAr(0))
                                    Else
                                        lst.Add(key, strAr(0))
                                    End If
                                End If ' If Not lst.Contains(key) Then
                            End If ' If linie.ToLower.IndexOf("db_wetter") <> -1 OrElse linie.ToLower.IndexOf("velterex") = -1 Then
                        End If ' If (linie.ToLower.IndexOf("redsun") = -1 AndAlso linie.ToLower.IndexOf("velterex") = -1) OrElse (linie.IndexOf("Entwickler") <> -1) Then
                    End If
                Loop
                srlstrFiles.Close()

                ' Letzte Änderung Datum herunterladen
                Dim content As String
                content = ModWeb.getHTTPResponse("http://update.example/datenbanken/last_edit.lst", GetWebProxy())
                ' The marker text is lowercased, stripped of line breaks and trimmed. It is then
                ' stored under Start_ so the comparison loop handles it like a list entry. A list
                ' that already had a Start_ key makes Add throw into the outer Catch.
                content = Trim(content.ToLower.Replace(vbNewLine, "").Replace(vbCr, ""))
                lst.Add("Start_", content)

                ' Muss nicht auf UI Thread laufen, wird sowiso nicht angezeigt
                Me.ModifyProgressBar(0, 0)

                Dim arrayLocalDB() As String
                arrayLocalDB = IO.Directory.GetFiles(m_LocalDirDatenbank, "*.db", IO.SearchOption.AllDirectories)

                ' Dir letzte Slash abnehmen bevor dir verglichen wird
                If m_LocalDirDatenbank.Substring(m_LocalDirDatenbank.Length - 1, 1) = IO.Path.DirectorySeparatorChar Then
                    m_LocalDirDatenbank = m_LocalDirDatenbank.Substring(0, m_LocalDirDatenbank.Length - 1)
                End If

                ' Liste mit neu herunter geladenen datein erzeugen
                If lst IsNot Nothing AndAlso arrayLocalDB IsNot Nothing AndAlso arrayLocalDB.GetLength(0) > 0 Then
                    For Each filename As String In arrayLocalDB
                        If String.IsNullOrEmpty(filename) Then
                            Continue For
                        End If
                        Dim filename2 As String = filename.Replace(m_LocalDirDatenbank & IO.Path.DirectorySeparatorChar, "")
                        ' Local files whose relative path is not listed are deleted, except paths
                        ' containing velterex or db_wetter (case-sensitive). A failed delete is
                        ' only logged and the scan continues.
                        If Not lst.Contains(filename2) Then
                            Try
                                ' delete_not_used_customers mit fc filescure löschen
                                If ModDeveloper.FullDebug Then
                                    If filename.IndexOf("velterex") = -1 AndAlso filename.IndexOf("db_wetter") = -1 Then
                                        ModFileAndPath.DeleteFileFc(filename)
                                    End If
                                Else
                                    If filename.IndexOf("velterex") = -1 AndAlso filename.IndexOf("db_wetter") = -1 Then
                                        ModFileAndPath.DeleteFileFc(filename)
                                    End If
                                End If
                            Catch ex As Exception
                                Galnelio.Log.Log.Add("Delete File not sewccsesfull " & filename & ".")
                            End Try
                        End If
                    Next
                End If ' If lst IsNot Nothing AndAlso arrayLocalDB IsNot Nothing AndAlso arrayLocalDB.GetLength(0) > 0 Then

                ' Liste mit den Datenbanken welche keine Variante haben
                Dim lstUpdates As New List(Of String)
                Dim iter As IDictionaryEnumerator
                Dim bFirst As Boolean

                iter = lst.GetEnumerator

                ' bFirst always ends up True, so only the bFirst clauses of the condition below
                ' can take effect.
                bFirst = False

                If 1 = 1 Then
                    bFirst = True
                End If

                Do Until Not iter.MoveNext

                    Dim fpath As String = IO.Path.Combine(m_LocalDirDatenbank, iter.Key.ToString)
                    Dim searchStart As Boolean = False
                    ' Start_ has no .db file in the listing, so it is flagged to enter the
                    ' comparison even when no local file of that name exists.
                    If fpath.IndexOf("Start_") <> -1 Then searchStart = True

                    If ModFileAndPath.FileExists_Faster(fpath) OrElse searchStart Then

                        ' The entry is skipped only when no clause holds. That is the case for an
                        ' ordinary key whose ExtractFilename equals the value (ignoring case), or
                        ' for a Start_ entry whose local file exists and whose
                        ' ExtractFilenameWithoutStart equals the value. Every other existing entry
                        ' falls through to be queued.
                        If Not ((Not bFirst AndAlso Not System.String.Equals(ModStringStuff.ExtractFilename(fpath), iter.Value.ToString, StringComparison.CurrentCultureIgnoreCase)) _
                                OrElse (bFirst AndAlso fpath.IndexOf("Start_") = -1 AndAlso Not System.String.Equals(ModStringStuff.ExtractFilename(fpath), iter.Value.ToString, StringComparison.CurrentCultureIgnoreCase)) _
                                OrElse (bFirst AndAlso fpath.IndexOf("Start_") <> -1 AndAlso Not ModFileAndPath.FileExists_Faster(fpath)) _
                                OrElse (bFirst AndAlso fpath.IndexOf("Start_") <> -1 AndAlso ModFileAndPath.FileExists_Faster(fpath) AndAlso Not System.String.Equals(ModStringStuff.ExtractFilenameWithoutStart(fpath), iter.Value.ToString, StringComparison.CurrentCultureIgnoreCase))) Then
                            Continue Do
                        End If

                        If ModDeveloper.FullDebug Then
                            ' Only keys without velterex or db_wetter are queued for download.
                            If iter.Key.ToString.IndexOf("velterex") = -1 AndAlso iter.Key.ToString.IndexOf("db_wetter") = -1 Then
                                lstUpdates.Add(iter.Key.ToString)
                            End If
                        Else
                            If iter.Key.ToString.IndexOf("velterex") = -1 AndAlso iter.Key.ToString.IndexOf("db_wetter") = -1 Then
                                lstUpdates.Add(iter.Key.ToString)
                            End If
                        End If

                    Else
                        ' Dise datein werden ohne Version heraus geladen
                        If ModDeveloper.FullDebug Then
                            ' A listed file missing locally is always a candidate. Because bFirst
                            ' is True, this branch behaves like the non-debug one and only the
                            ' marker test decides.
                            If Not bFirst AndAlso iter.Key.ToString.IndexOf("velterex.db") = -1 Then

                                lstUpdates.Add(iter.Key.ToString)

                            ElseIf (iter.Key.ToString.IndexOf("velterex") = -1 AndAlso iter.Key.ToString.IndexOf("db_wetter") = -1) Then

                                lstUpdates.Add(iter.Key.ToString)
                            End If
                        Else
                            If (iter.Key.ToString.IndexOf("velterex") = -1 AndAlso iter.Key.ToString.IndexOf("db_wetter") = -1) Then
                                lstUpdates.Add(iter.Key.ToString)
                            End If
                        End If
                    End If
                Loop

                ' Backupliste
                WriteLastDBUpdateList(lstUpdates)
                ' The backup list is written before sorting, so it keeps Hashtable enumeration
                ' order, while m_lstLastUpdatedDBs receives the sorted list.
                SortListDB(lstUpdates)
                m_lstLastUpdatedDBs = lstUpdates

                ' nach der neuesten Datenbank suchen
                If lstUpdates.Count > 0 Then
                    Dim i As Integer = 0
                    For Each dbFile In lstUpdates
                        ' sErrorFile tracks the current target so the Catch block can delete the
                        ' partly written file of the entry that threw.
                        sErrorFile = IO.Path.Combine(m_LocalDirDatenbank, dbFile)
                        m_filenameDatenbank = IO.Path.Combine(m_LocalDirDatenbank, dbFile)
                        fiErr = New IO.FileInfo(Me.m_filenameDatenbank)
                        ' Keys may contain subfolders, so the target directory is created before
                        ' each download.
                        ModFileAndPath.CreateDirectory(fiErr.DirectoryName, True)
                        Me.m_fcodeDatenbank = ModWeb.downloadFileViaHTTP(Me.getDatenbankupdateDatenbankdatei(dbFile), _
                                                                         Me.m_filenameDatenbank, _
                                                                         AddressOf shouldStoppDatenbankUpdate, _
                                                                         AddressOf Me.ModifyProgressBar, _
                                                                         False, _
                                                                         Me.m_LoginUser, Me.m_LoginPass, _
                                                                         Me.m_WebProxy)
                        ' Only successful downloads advance i, so the bar counts completed files.
                        ' A failed entry leaves a non-zero code, but the loop continues, and
                        ' m_fcodeDatenbank ends with the last entry's result.
                        If Me.m_fcodeDatenbank = 0 Then
                            ' Aktualisierungsstatus anzeigen
                            i += 1
                            Me.ModifyProgressBar(i, lstUpdates.Count)
                            m_EsWurdenNeueDatenbankHerrunterGeladen = True
                        End If
                        Threading.Thread.Sleep(250)
                    Next

                    ' When the marker entry was queued, the fetched marker text replaces
                    ' last_edit.txt in the per-user application data folder.
                    If lstUpdates.Contains("Start_") Then
                        Me.WriteErrorLog(GetTranslate("MsgStartdatenbankAktualisiert"), 0, False)
                        IO.File.Delete(Windows.Forms.Application.LocalUserAppDataPath & "\last_edit.txt")
                        Windows.Forms.Application.DoEvents()
                        IO.File.WriteAllText(Windows.Forms.Application.LocalUserAppDataPath & "\last_edit.txt", CStr(lst("Start_")))
                    End If
                End If
            End If

            Me.m_filenameDatenbank = ""
            ' This is also reached after a failed list download, because it follows the whole
            ' If/Else.
            WriteUpdateToRegistry()
        Catch ex As Exception
            ' Fehler
            If ModFileAndPath.FileExists_Faster(sErrorFile) Then
                ModFileAndPath.DeleteFileFc(sErrorFile)
            End If
            ' Any exception in the process, whether in parsing, deleting, downloading or writing
            ' the marker, is reported with this single code.
            m_fcodeDatenbank = 1000
            Me.WriteErrorLog(GetTranslate("MsgFehlerDatenbankDownload"), Me.m_fcodeDatenbank, True)
        Finally
            ' Finally clears the target path on both the normal and the exception path.
            Me.m_filenameDatenbank = ""
        End Try
    End Sub
#End Region
#End Region

    ''' <summary>
    ''' Internen Proxy verwenden oder nicht
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buProxyServer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.IsFormLoaded Then
            ' This acts only once the form is loaded. With the proxy setting off, ReadProxy is
            ' used; otherwise the proxy is rebuilt from GetWebProxy.
            If Not ModPVscout.g_SettingsApplication.UseProxy Then
                Me.ReadProxy()
            Else
                Me.Proxy = GetWebProxy()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checkbox für die Einglessung der Datenbankupdates geklickt -> ggf. alle anderen deaktivieren?
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cbDatenbankUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cChkCatalog.CheckedChanged
        ' Only direct children of the catalog group box are visited. The checkbox itself and the
        ' update-method control, matched by Name, keep their state, and every other child follows
        ' the checkbox.
        For Each Ctl As System.Windows.Forms.Control In Me.cGbCatalog.Controls
            If Ctl.Name = Me.cChkCatalog.Name Then
                ' do nothing
            ElseIf Ctl.Name = Me.rcbUpdateMethode.Name Then
                ' do nothing
            ElseIf Not Me.cChkCatalog.Checked Then
                Ctl.Enabled = False
            Else
                Ctl.Enabled = True
            End If
        Next

        ' alle Update abhängigen Elemente anpassen
        Me.checkButtonStart()
    End Sub
    Private Sub labEulaLink_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sEulaText As String
        Dim replace As String
        ' The EULA file is looked up for the current EULA language, and nothing happens when that
        ' file does not exist.
        sEulaText = ModAbout.GetEulaDirectory(ModAbout.GetEulaLanguage())
        replace = ModAbout.GetEulaFile(sEulaText)

        If ModFileAndPath.FileExists_Faster(replace) Then
            Try
                ' Process.Start opens the file with its associated program. Only a Win32Exception,
                ' such as a missing association, is shown to the user, and other exceptions
                ' propagate.
                System.Diagnostics.Process.Start(replace)
            Catch ex As System.ComponentModel.Win32Exception
                ModMsgBox.MsgBox(ex.Message(), MsgBoxStyle.Information)
            End Try
        End If
    End Sub
    Private Sub buProxyServer_DockChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub


End Class
