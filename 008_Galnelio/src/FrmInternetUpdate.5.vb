' Keeps local location (.tcl) files in step with a server. DownloadProcessStandorte fetches an
' index of file names and timestamps, deletes local .tcl files the index no longer lists, and
' downloads files that are missing or whose write time differs. IstInnerhalbVerzeichnis keeps
' every download target inside the local folder. Download results pass through the shared fields
' m_fcodeStandort and m_filenameStandort and set m_EsWurdenNeueStandorteHerrunterGeladen. A
' background worker's DoWork, ProgressChanged and RunWorkerCompleted handlers run the article
' database export, show progress on pbDatenbank and reload the databases afterwards when new data
' arrived and a project is open.
Imports System.Threading
Imports Galnelio.Web.ModWeb
Imports Galnelio.Dachzeichnung
Imports System.IO
Imports System.Net
Imports System.ComponentModel
Imports Calnovia
Imports Galnelio.Helper.ListCopy
Imports Galnelio.Helper
Imports TeilanlagenLib
Imports Infragistics.Documents.Report
Imports Infragistics.Documents.Report.Document
Imports Infragistics.Documents.Report.Report
Imports Galnelio.Berechnung
Imports Galnelio.Web

Partial Public Class FrmInternetUpdate
    Inherits FrmBase

    ''' <summary>
    ''' Root folder for the location files; index keys are paths relative to it, and both cleanup
    ''' and downloads resolve against it.
    ''' </summary>
    Private m_LocalDirStandorte As String
    ''' <summary>
    ''' Result code of the last download: 0 means success, any other value failure, and 1000 is set
    ''' when an exception ends the process.
    ''' </summary>
    Dim m_fcodeStandort As Integer
    ''' <summary>
    ''' Target path of the download in progress; it is reset to empty in Finally however the process
    ''' ends.
    ''' </summary>
    Dim m_filenameStandort As String

#Region " Standorte "

    ''' <summary>
    ''' Runs in a fixed order: index first, then cleanup of unlisted files, then one download per
    ''' changed file, with a stop request checked before each file.
    ''' </summary>
    Private Sub DownloadProcessStandorte()
        System.Threading.Thread.Sleep(1000)
        Dim firstFileDownloaded As String = ""
        Try
            ' The index goes to the temporary folder, not m_LocalDirStandorte, so it is never
            ' treated as a location file.
            m_filenameStandort = System.IO.Path.Combine(m_LocalDirTempInternetUpdateFiles, LocalAndServerFiles.TRANSCOATINDEX)
            m_fcodeStandort = downloadFileViaHTTP(m_StandortAdresse, m_filenameStandort, AddressOf shouldStoppStandorteUpdate, Nothing, True, m_LoginUser, m_LoginPass, m_WebProxy)
            ' Without an index no download list can be derived, so the process stops here after
            ' reporting the error.
            If m_fcodeStandort <> 0 Then
                setStatus(GetTranslate(Ressources.CouldNotDownloadCanada), m_fcodeStandort, True)
                System.Threading.Thread.Sleep(550)
                Exit Sub
            End If
            Dim localVsServerTable As New System.Collections.Hashtable
            Dim tLine As String
            Dim srLocal As New System.IO.StreamReader(m_filenameStandort)
            While srLocal.Peek <> -1
                tLine = srLocal.ReadLine()
                If Not String.IsNullOrEmpty(tLine) Then
                    ' Each index line is "<timestamp> <relative path>": split(0) holds the server
                    ' time and split(1) the file name. A line without a space makes split(1)
                    ' throw, which ends in the catch with code 1000.
                    Dim split As String() = tLine.Split(New Char() {" "c})
                    Dim filename As String = split(1)
                    ' For a duplicate name the first timestamp is kept, because Hashtable.Add
                    ' would throw on the second one.
                    If Not localVsServerTable.Contains(filename) Then
                        localVsServerTable.Add(filename, split(0))
                    End If
                End If
            End While
            srLocal.Close()
            progressbarMainformPerformStep(tLine, localVsServerTable.Count - 1)

            ' Aufräumen: Temporäre .tcl Dateien löschen falls sie im lokalen Verzeichnis liegen obwohl sie für den User lokal nicht relevant sind, weil sie nicht auf dem Server liegen!
            Dim tclFiles As String() = getAllFiles_allDirectories(m_LocalDirStandorte, "*.tcl")
            If Not localVsServerTable Is Nothing AndAlso Not tclFiles Is Nothing AndAlso tclFiles.Length > 0 Then
                For Each tcltemp As String In tclFiles
                    If String.IsNullOrEmpty(tcltemp) Then Continue For
                    ' Strips the root plus a separator to get the relative key, e.g.
                    ' "C:\Standorte\nord\a.tcl" becomes "nord\a.tcl", which must equal an index
                    ' key exactly because Hashtable keys are compared case-sensitively.
                    If Not localVsServerTable.Contains(tcltemp.Replace(m_LocalDirStandorte & System.IO.Path.DirectorySeparatorChar, "")) Then
                        Try
                            System.IO.File.Delete(tcltemp)
                        Catch ex As Exception
                            ' A file that cannot be deleted is only logged, so cleanup continues
                            ' with the rest.
                            protocolError(String.Concat("could not delete ", tcltemp, ": "))
                        End Try
                    End If
                Next


            End If
            ' Ableitung der zu downloadenden Files, weil lokal noch nicht vorhanden oder geändert auf dem Server...
            Dim downloadList As New List(Of String)
            Dim up2dateFilename As String
            For Each kvp As DictionaryEntry In localVsServerTable
                up2dateFilename = System.IO.Path.Combine(m_LocalDirStandorte, kvp.Key.ToString)
                ' Keys come from the server, so a key that resolves outside the local folder, such
                ' as "..\x.tcl", is logged and skipped rather than written.
                If Not IstInnerhalbVerzeichnis(m_LocalDirStandorte, up2dateFilename) Then
                    protocolError(String.Concat("skipping ", kvp.Key.ToString()))
                    Continue For
                End If
                If System.IO.File.Exists(up2dateFilename) Then
                    ' Datum und Uhrzeit prüfen falls lokal vorhanden
                    If Not System.IO.File.GetLastWriteTimeUtc(up2dateFilename).ToString().Equals(kvp.Value.ToString(), StringComparison.CurrentCultureIgnoreCase) Then
                        downloadList.Add(kvp.Key.ToString())
                    End If
                Else
                    downloadList.Add(kvp.Key.ToString())
                End If
            Next
            writeToDebugConsole("FrmUpdate", downloadList.Count.ToString & " files to download")
            For Each sfile As String In downloadList
                writeToDebugConsole("FrmInternetUpdate", sfile, 2)
            Next
            For Each filename As String In downloadList
                ' Checked before every file, so a cancel leaves the remaining files for a later
                ' run.
                If Not Me.shouldStoppStandorteUpdate() Then
                    firstFileDownloaded = System.IO.Path.Combine(m_LocalDirStandorte, filename)
                    m_filenameStandort = System.IO.Path.Combine(m_LocalDirStandorte, filename)
                    m_fcodeStandort = downloadFileViaHTTP(m_StandortAdresse & filename, m_filenameStandort, AddressOf shouldStoppStandorteUpdate, AddressOf performStandorteUpdate, False, m_LoginUser, m_LoginPass, m_WebProxy)
                    ' A failed file only leaves a nonzero code and the loop moves on; only
                    ' successes advance progress and mark new data.
                    If m_fcodeStandort = 0 Then
                        progressbarMainformPerformStep(tLine, localVsServerTable.Count - 1)
                        m_EsWurdenNeueStandorteHerrunterGeladen = True
                    End If
                Else
                    Exit For
                End If
                Thread.Sleep(250)
            Next

        Catch ex As Exception
            ' firstFileDownloaded holds the most recently attempted file, so a file cut off by the
            ' exception is removed. The comparison with the index path keeps the index itself.
            If System.IO.File.Exists(firstFileDownloaded) And Not firstFileDownloaded = System.IO.Path.Combine(m_LocalDirStandorte, LocalAndServerFiles.TRANSCOATINDEX) Then
                System.IO.File.Delete(firstFileDownloaded)
            End If
            m_fcodeStandort = 1000
            setStatus(GetTranslate(Ressources.CouldNotDownloadCanada), m_fcodeStandort, True)
            protocolError(String.Concat(GetTranslate(Ressources.CouldNotDownloadCanada), " for ", ex.Message, ":", ex.StackTrace))
        Finally
            m_filenameStandort = ""
        End Try
    End Sub

    ''' <summary>
    ''' GetFullPath applies ".." segments before the comparison. Trimming and then appending one
    ''' separator stops "C:\Data" from accepting "C:\Data2\x". An empty base means the current
    ''' directory, and the match ignores case.
    ''' </summary>
    Private Function IstInnerhalbVerzeichnis(ByVal p_Basis As String, ByVal p_Pfad As String) As Boolean
        Dim basis As String = System.IO.Path.GetFullPath(If(String.IsNullOrEmpty(p_Basis), ".", p_Basis))
        basis = basis.TrimEnd(System.IO.Path.DirectorySeparatorChar, System.IO.Path.AltDirectorySeparatorChar) & System.IO.Path.DirectorySeparatorChar
        Dim voll As String = System.IO.Path.GetFullPath(p_Pfad)
        Return voll.StartsWith(basis, StringComparison.OrdinalIgnoreCase)
    End Function


#End Region

#Region " Datenbank "

    ''' <summary>
    ''' Progress callback: CType rounds the decimal to the nearest integer, with ties going to even,
    ''' and the result is clamped to the bar's 0..100 range, e.g. 100.6 becomes 101 and then 100.
    ''' </summary>
    Private Sub performDatenbankUpdate(ByVal p_ProgressPercentage As Decimal)
        Dim value As Integer = CType(p_ProgressPercentage, Integer)
        If value < 0 Then
            value = 0
        ElseIf value > 100 Then
            value = 100
        End If
        Me.pbDatenbank.Value = value
    End Sub

    ''' <summary>
    ''' Cancellation predicate for the download calls; it reads bwDatenbank's pending flag.
    ''' </summary>
    Private Function shouldStoppDatenbankUpdate() As Boolean
        Return Me.bwDatenbank.CancellationPending
    End Function

    Private Sub BackgroundWorkerDatenbankUpdate_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles cBwWriteCat.DoWork
        setStatus(GetTranslate(Ressources.ConnectingToHost), 0, False)
        exportUpdatedArtikel() ' die Datenbanken müssen schließlich immer aktuell sein, da hier die Preise gepflegt werden können !!!
    End Sub

    Private Sub BackgroundWorkerDatenbankUpdate_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles cBwWriteCat.ProgressChanged
        Me.pbDatenbank.Value = e.ProgressPercentage
        Me.pbDatenbank.Refresh()
        ' ToString("") gives the plain general number, e.g. "42".
        Me.lblDatenbankProzent.Text = Me.pbDatenbank.Value.ToString("") & ""
    End Sub

    Private Sub BackgroundWorkerDatenbankUpdate_RunWorkerCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs) Handles cBwWriteCat.RunWorkerCompleted
        ' Forces the bar to full regardless of how the worker ended.
        Me.pbDatenbank.Value = 100
        Me.lblDatenbankProzent.Text = Me.pbDatenbank.Value.ToString("") & ""
        ' Reloading is only useful when new database data arrived and an open project can use it.
        If m_EsWurdenNeueDatenbankHerrunterGeladen AndAlso IstProjektGeoeffnet() Then
            ModPVscout.CallReloadDatenbanken()
        End If
        setStatus(GetTranslate(Ressources.NOCHANGES), 0, False)
    End Sub

    Private Sub exportUpdatedArtikel()
        ' Alle Artikel neu laden und damit die DB updaten ... nur die aktuellen Artikel in ein neues XML für den Client ablegen!
        Dim serialisationpfad As String = ModPVscout.GetArtikelDataPath
        ' Without a data path nothing is exported.
        If Not String.IsNullOrEmpty(serialisationpfad) Then
            ' Quavitec serializes the whole updated data set; full and portable versions export
            ' only the changed articles. Other licenses write nothing.
            If Galnelio.Lizenz.Lizenzverwaltung.AktuelleLizenz.IstQuavitec Then
                Dim dbCopy As New Galnelio.ERP.Data(DirectCast(GetUpdatedArtikelDBs_Quavitec(), System.Collections.Generic.IEnumerable(Of Galnelio.Artikel.Artikel)))
                ' When the copy holds no other items, nothing is written.
                If dbCopy.getAnzahlOtherItems() = 0 Then Exit Sub
                ModPVscout.g_SerializerDatenbanken.startSerialize(Of Galnelio.ERP.Data)(
                        serialisationpfad,
                        dbCopy,
                        Galnelio.Helper.XML.enumSerialisationType.DESERIALIZE)
            ElseIf Galnelio.Lizenz.Lizenzverwaltung.AktuelleLizenz.IstVollversion OrElse Galnelio.Lizenz.Lizenzverwaltung.AktuelleLizenz.IstPortable Then
                ' und (wichtig!) nur die Artikel exportieren, die sich geändert haben
                Dim artikels As List(Of Galnelio.Artikel.Artikel) = GetUpdatedArtikelDBs()
                ' With no changed articles the existing master data file is left untouched.
                If artikels.Count = 0 Then Exit Sub

                Dim artlist As New Galnelio.ERP.ArtikelListe
                Dim lst2serialize As New System.Collections.Generic.List(Of Galnelio.ERP.ArtikelItem)

                For Each a As Galnelio.Artikel.Artikel In artikels
                    ' Each changed article is converted to a master data item before the list is
                    ' merged and written to serialisationpfad.
                    lst2serialize.Add(Galnelio.ERP.Stammdaten.returnStammartikel(a))
                Next
                artlist.updateArtikels(lst2serialize)

                Galnelio.ERP.Stammdaten.writeStammdaten(serialisationpfad, artlist)
            End If
        End If
    End Sub

#End Region

End Class
