' Runs the LANDANEX-specific startup steps that the base splash form calls through its overridable
' functions. These steps read hardware IDs, move legacy user-data folders and files, copy default
' locations, credit terms and databases from the common application-data install folder into
' per-user paths, load the encrypted location list, build the country list and check the licence.
' SyncDbWithNetwork can also sync the user data folder with a network master folder, but only
' after checkNetworkDrives has set NetworkDrivesConnected. initFilter must run before SyncFiles,
' because SyncFiles reads the filter it builds. initStandorte must run before
' initLaenderfreigaben, which reads g_StandortListe. Most steps log to the console and return
' False on failure instead of throwing.
Imports System.IO
Imports Galnelio.Sprache.Sprache
Imports Galnelio.Forms
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Files

Namespace LANDANEX
Public Class FrmSplash
    Inherits Galnelio.Forms.FrmSplash

#Region "Eigenschaften"
    ''' <summary>
    ''' Set only by checkNetworkDrives. Until that has found all three labelled drives, it stays
    ''' False and SyncDbWithNetwork does nothing.
    ''' </summary>
    Private NetworkDrivesConnected As Boolean
    ''' <summary>
    ''' Name lists that initFilter refills on every sync and hands to the FileSyncScopeFilter.
    ''' includeFiles is left empty.
    ''' </summary>
    Private excludeDirectory As New List(Of String)
    Private excludeFiles As New List(Of String)
    Private includeFiles As New List(Of String)

    ''' <summary>
    ''' Scope filter shared by both sync providers, so the local and network folders exclude exactly
    ''' the same names.
    ''' </summary>
    Private m_Filter As FileSyncScopeFilter


#End Region

#Region "Events"

    ''' <summary>
    ''' Raised from the catch block of LizenzGueltig, carrying the licence exception that ended the
    ''' check.
    ''' </summary>
    Public Event LicenseNotValid(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_exLizenz As Galnelio.Lizenz.Exception)
    ''' <summary>
    ''' Raised by checkNetworkDrives with Nothing as the event args and an empty drive string, so
    ''' handlers cannot tell which drive was missing.
    ''' </summary>
    Public Event NetworkdrivesNotFound(ByVal p_sender As Object, ByVal p_e As EventArgs, ByVal p_Drive As String)
    ''' <summary>
    ''' Raised by LizenzGueltig when the licence software level differs after the licence library
    ''' has run its check.
    ''' </summary>
    Public Event LicenseChanged(ByVal p_sender As Object, ByVal p_e As EventArgs)

#End Region

#Region "Methoden"

    ''' <summary>
    ''' Passes the two main-window handlers straight to the base splash form, which decides when to
    ''' create and show the main window.
    ''' </summary>
    Public Sub New(ByVal p_HauptfensterAnlegen As HauptfensterAnlegenHandler, ByVal p_HauptfensterAnzeigen As HauptfensterAnzeigenHandler)
        MyBase.New(p_HauptfensterAnlegen, p_HauptfensterAnzeigen)
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Returns False without touching the disk unless NetworkDrivesConnected is set. Otherwise it
    ''' prepares the temp folder and filter, clears two sync files and runs a two-way sync. It
    ''' returns True even when the sync itself fails, because SyncFiles catches and only shows a
    ''' message.
    ''' </summary>
    Protected Overrides Function SyncDbWithNetwork() As Boolean
        Dim p_Citrix_path As String
        Dim p_Common_path As String

        If NetworkDrivesConnected Then
            ' The temp update folder holds the provider metadata and temp files and the files
            ' clearSyncMetafiles deletes. It must exist first, or File.Delete and the providers
            ' throw DirectoryNotFoundException.
            If Not Directory.Exists(getPfadTempInternetUpdate()) Then
                Directory.CreateDirectory(getPfadTempInternetUpdate)
            End If

            ' The per-user data folder becomes the local (destination) side and the path from
            ' getCitrixPfadStammdatenMitSlash the remote (source) side.
            p_Common_path = getPfadAnwenderDaten()
            p_Citrix_path = getCitrixPfadStammdatenMitSlash()
            initFilter()
            clearSyncMetafiles()
            SyncFiles(p_Common_path, p_Citrix_path)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Clears the three lists before adding, so repeated syncs do not pile up duplicate names. It
    ''' then builds a fresh filter from them.
    ''' </summary>
    Private Sub initFilter()
        excludeDirectory.Clear()
        excludeFiles.Clear()
        includeFiles.Clear()

        ' Any subfolder named Standorte is left out of the sync, as are the six file names below,
        ' on both sides.
        excludeDirectory.Add("Standorte")
        excludeFiles.Add("sync.cfg.xml")
        excludeFiles.Add("Projektdaten.db")
        excludeFiles.Add("textures.db")
        excludeFiles.Add("online_updates.db")
        excludeFiles.Add("dlStandorte.xml")
        excludeFiles.Add("errors.txt")

        ' Passing Nothing for the attribute mask excludes no files by attribute. The empty include
        ' list puts no name restriction on the files that are synced.
        m_Filter = New FileSyncScopeFilter(excludeFiles, excludeDirectory, Nothing, includeFiles)
    End Sub

    ''' <summary>
    ''' File.Delete raises no error for a missing file. The names are appended directly to
    ''' getPfadTempInternetUpdate, so that path must end with a separator for the files to be inside
    ''' the folder.
    ''' </summary>
    Private Sub clearSyncMetafiles()
        File.Delete(getPfadTempInternetUpdate & "online_updates_metadata.sync")
        File.Delete(getPfadTempInternetUpdate & "wetterdaten.sync")
    End Sub

    ''' <summary>
    ''' Syncs two folder trees in both directions with Microsoft Sync Framework file providers. Any
    ''' error is reduced to one information message, and both providers are always disposed.
    ''' </summary>
    Private Sub SyncFiles(ByVal p_PfadDestination As String, ByVal p_PfadSource As String)
        Dim orch As SyncOrchestrator
        Dim sourceProvider As FileSyncProvider = Nothing
        Dim DestinationProvider As FileSyncProvider = Nothing

        Try
            ' Both providers keep their metadata files, named Destination and Source, and their
            ' temp files in the temp update folder. Conflict losers are sent to the recycle bin
            ' rather than being deleted outright.
            DestinationProvider = New FileSyncProvider(p_PfadDestination, m_Filter, FileSyncOptions.RecycleConflictLoserFiles, getPfadTempInternetUpdate, "Destination", getPfadTempInternetUpdate, Nothing)
            sourceProvider = New FileSyncProvider(p_PfadSource, m_Filter, FileSyncOptions.RecycleConflictLoserFiles, getPfadTempInternetUpdate, "Source", getPfadTempInternetUpdate, Nothing)

            orch = New SyncOrchestrator()

            ' Concurrent edits to the same file go to whichever provider is the source in the
            ' current pass. Two independently created items with the same name keep the
            ' destination's copy.
            DestinationProvider.Configuration.ConflictResolutionPolicy = ConflictResolutionPolicy.SourceWins
            sourceProvider.Configuration.ConflictResolutionPolicy = ConflictResolutionPolicy.SourceWins
            DestinationProvider.Configuration.CollisionConflictResolutionPolicy = CollisionConflictResolutionPolicy.DestinationWins
            sourceProvider.Configuration.CollisionConflictResolutionPolicy = CollisionConflictResolutionPolicy.DestinationWins

            orch.LocalProvider = DestinationProvider
            orch.RemoteProvider = sourceProvider
            ' DownloadAndUpload first pulls changes from the remote (network) provider into the
            ' local folder, then pushes local changes back, so after one call both sides have been
            ' updated.
            orch.Direction = SyncDirectionOrder.DownloadAndUpload

            orch.Synchronize()

        Catch ex As Exception
            ' Any failure in building the providers or syncing ends up here. The message gives no
            ' detail, and the caller still gets True.
            ModMsgBox.MsgBox(Me, getText("Synchronization-Fehler"), MsgBoxStyle.Information)
        Finally
            If DestinationProvider IsNot Nothing Then
                DestinationProvider.Dispose()
            End If
            If sourceProvider IsNot Nothing Then
                sourceProvider.Dispose()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Scans all ready fixed and network drives for three volume-label fragments. It sets
    ''' NetworkDrivesConnected to True only if all three are found. On failure it raises
    ''' NetworkdrivesNotFound and shows a message box.
    ''' </summary>
    Private Function checkNetworkDrives() As Boolean
        Dim Isp_Connected As Boolean = False
        Dim isCon4FilesConnected As Boolean = False
        Dim isCon4FilesTEMPConnected As Boolean = False
        Dim DirInfo As DriveInfo

        For Each DirInfo In DriveInfo.GetDrives

            ' Removable, optical and RAM drives are skipped. Drives that are not ready are skipped
            ' too, because reading VolumeLabel on them throws.
            If DirInfo.DriveType = DriveType.Removable Then
                Continue For
            End If

            If DirInfo.DriveType = DriveType.CDRom Then
                Continue For
            End If

            If DirInfo.DriveType = DriveType.Ram Then
                Continue For
            End If

            If Not DirInfo.IsReady Then
                Continue For
            End If

            ' Contains is a case-sensitive substring test. For example, a label of DATA_ISP_01
            ' counts as the ISP drive.
            If DirInfo.VolumeLabel.Contains("ISP") Then
                Isp_Connected = True
            End If

            If DirInfo.VolumeLabel.Contains("CON4FILES") Then
                isCon4FilesConnected = True
            End If

            ' A label containing CON4FILES_TEMP also passes the CON4FILES test above, so a single
            ' drive with that label sets both flags.
            If DirInfo.VolumeLabel.Contains("CON4FILES_TEMP") Then
                isCon4FilesTEMPConnected = True
            End If
        Next

        If Isp_Connected AndAlso isCon4FilesConnected AndAlso isCon4FilesTEMPConnected Then
            NetworkDrivesConnected = True
            Return True
        Else
            NetworkDrivesConnected = False
            RaiseEvent NetworkdrivesNotFound(Me, Nothing, String.Empty)
            MessageBox.Show(getText("Kein_Laufwerkt_gefunden"))

            Return False
        End If

    End Function

#Region "Initialisieren"

    ''' <summary>
    ''' Hands the three global hardware-ID fields to the licence library's getHardwareIDs and always
    ''' reports success.
    ''' </summary>
    Public Overrides Function HardwareIDsEinlesen() As Boolean
        Galnelio.Lizenz.ModSplashScreen.getHardwareIDs(g_strRechnerID1_ProcessorID, g_strRechnerID2_MotherboardSerialNumber, g_strRechnerID3_LogicalDiskVolumeSerialNumber)

        Return True
    End Function

    ''' <summary>
    ''' Moves the legacy folder ApplicationData\Anwenderdaten to ApplicationData\CompanyName.
    ''' Nothing happens when the legacy folder is absent, and any error gives False.
    ''' </summary>
    Public Overrides Function AnwenderdatenVerschieben() As Boolean
        Dim p_pfad_Common As String
        Dim p_pfad_Anwender As String
        Dim p_pfad_neu As String
        Dim pfadArr() As String
        Try
            p_pfad_Common = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

            pfadArr = New String(1) {}
            pfadArr(0) = p_pfad_Common
            pfadArr(1) = "Anwenderdaten"
            p_pfad_Anwender = Galnelio.Helper.IO.CombinePath(pfadArr)

            pfadArr = New String(1) {}
            pfadArr(0) = p_pfad_Common
            pfadArr(1) = Application.CompanyName
            p_pfad_neu = Galnelio.Helper.IO.CombinePath(pfadArr)

            ' Directory.Move fails when the target already exists, so an existing target is merged
            ' through the helper's moveDirectory instead.
            If Directory.Exists(p_pfad_Anwender) Then

                If Directory.Exists(p_pfad_neu) Then
                    Galnelio.Helper.IO.moveDirectory(p_pfad_Anwender, p_pfad_neu, True, "Anwenderdaten verschieben", Nothing, Nothing)
                Else
                    Directory.Move(p_pfad_Anwender, p_pfad_neu)
                End If

            End If

            Return True

        Catch ex As Exception
            Console.WriteLine("Fehler_beim_Verschieben_der_Anwenderverzeichnisse")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Creates a new settings object, fills in defaults, reads the stored values and writes them
    ''' back. It then copies the shading colours and roof textures from the settings into the shared
    ''' roof-drawing colour object.
    ''' </summary>
    Private Function EinstellungenEinlesen() As Boolean

        g_SettingsApplication = New Galnelio.Settings
        g_SettingsApplication.SetDefaultValues()
        g_SettingsApplication.ReadSettings()
        g_SettingsApplication.SaveSettings()

        ' The colour object is created only once. Later calls reuse it and only refresh its
        ' values.
        If g_FarbeinstellungenDachzeichnung Is Nothing Then
            g_FarbeinstellungenDachzeichnung = New PVscout.Dachzeichnung.Farbeinstellungen
        End If

        g_FarbeinstellungenDachzeichnung.setzeWerteAusSettings(g_SettingsApplication.VerschattungSchattenfarbeSonnenstandSehrHoch, _
                                                               g_SettingsApplication.VerschattungSchattenfarbeSonnenstandHoch, _
                                                               g_SettingsApplication.VerschattungSchattenfarbeSonnenstandNormal, _
                                                               g_SettingsApplication.VerschattungSchattenfarbeSonnenstandNiedrig, _
                                                               g_SettingsApplication.VerschattungSchattenfarbeSonnenstandSehrNiedrig, _
                                                               g_SettingsApplication.TexturSchraegdach, _
                                                               g_SettingsApplication.TexturVerwendenBeiSchraegdach, _
                                                               g_SettingsApplication.TexturFlachdach, _
                                                               g_SettingsApplication.TexturVerwendenBeiFlachdach)

        Return True
    End Function

    ''' <summary>
    ''' Needs g_SettingsApplication to be loaded first, because the language file is picked from its
    ''' CultureInfo. After reading the file, getText is registered as both text callbacks for the
    ''' type module, and the economy module gets its init object.
    ''' </summary>
    Protected Overrides Function MehrsprachlichkeitSetzen() As Boolean

        Galnelio.Sprache.Sprache.readLanguageFile(g_SettingsApplication.CultureInfo)

        Galnelio.Typ.ModTyp.initMehrsprachlichkeit(AddressOf Galnelio.Sprache.Sprache.getText, AddressOf Galnelio.Sprache.Sprache.getText)

        Galnelio.Wirtschaftlichkeit.InitKlasse.Init = New InitWirtschaftlichkeit()

        Return True

    End Function

    ''' <summary>
    ''' Requires .NET 4.0 or newer. If the version is too low, the user sees the required and
    ''' highest installed versions in a Yes/No prompt. Both answers return False, but No also asks
    ''' the application to exit.
    ''' </summary>
    Private Function MicrosoftDOTnetFrameworkVorhanden() As Boolean
        Dim p_NETVersionMin As Galnelio.Helper.Windows.MSdotNetVersionen
        p_NETVersionMin = Galnelio.Helper.Windows.MSdotNetVersionen.netVers_4_0

        If Not Galnelio.Helper.Windows.istNETVersionAusreichend(p_NETVersionMin) Then
            If ModMsgBox.MsgBox(String.Format(PVscout.Sprache.Sprache.getText("Landanex_setup_fehler"), p_NETVersionMin.ToString, Galnelio.Helper.Windows.getHoechsteNETVersion.ToString), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Return False
            Else
                System.Windows.Forms.Application.Exit()
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Delegates to checkAllDirectorys and reports success unconditionally.
    ''' </summary>
    Private Function BenoetigteVerzeichnisseAnlegen() As Boolean
        checkAllDirectorys()

        Return True
    End Function


    ''' <summary>
    ''' Fills the per-user location folder from
    ''' CommonApplicationData\CompanyName\ProductName\Default Standorte. It then makes sure
    ''' wirtschaftlichkeit.db exists there.
    ''' </summary>
    Public Overrides Function DefaultStandorteKopieren() As Boolean
        Dim p_citrix_path_Sourcecode As String
        Dim p_Common_path As String
        Dim p_citrix_path_DocumentsAndSettingsStandorteVerzeichnis As String
        Dim p_path_files_dst As String
        Dim p_path_files_src As String
        Dim p_Common_path_Sourcecode As String
        Dim pfadArr() As String

        Try
            pfadArr = New String(3) {}
            pfadArr(0) = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            pfadArr(1) = Application.CompanyName
            pfadArr(2) = Application.ProductName
            pfadArr(3) = "Default Standorte"
            p_citrix_path_Sourcecode = Galnelio.Helper.IO.CombinePath(pfadArr)

            ' The whole default folder is copied, and the database overwritten, only when at most
            ' one local location exists. For example, with five local locations only the
            ' missing-file check below runs.
            If getAnzahlLokaleStandorte() <= 1 Then

                p_citrix_path_DocumentsAndSettingsStandorteVerzeichnis = getPfadStandorte()

                Galnelio.Helper.IO.copyDirectory(p_citrix_path_Sourcecode, p_citrix_path_DocumentsAndSettingsStandorteVerzeichnis, True, False, Nothing, Nothing, "")

                pfadArr = New String(0) {}
                pfadArr(0) = getPfadStandorte()
                p_path_files_dst = Galnelio.Helper.IO.CombinePathAndFileName(pfadArr, "wirtschaftlichkeit.db")

                pfadArr = New String(0) {}
                pfadArr(0) = p_citrix_path_Sourcecode
                p_path_files_src = Galnelio.Helper.IO.CombinePathAndFileName(pfadArr, "wirtschaftlichkeit.db")

                If File.Exists(p_path_files_src) Then
                    File.Copy(p_path_files_src, p_path_files_dst, True)
                End If

            End If

            ' This runs whatever the location count is. It copies the default economy database
            ' only when the user copy is missing, and File.Copy without overwrite never replaces
            ' an existing file.
            pfadArr = New String(0) {}
            pfadArr(0) = getPfadStandorte()
            p_Common_path = Galnelio.Helper.IO.CombinePathAndFileName(pfadArr, "wirtschaftlichkeit.db")

            If Not File.Exists(p_Common_path) Then
                pfadArr = New String(0) {}
                pfadArr(0) = p_citrix_path_Sourcecode
                p_Common_path_Sourcecode = Galnelio.Helper.IO.CombinePathAndFileName(pfadArr, "wirtschaftlichkeit.db")

                If File.Exists(p_Common_path_Sourcecode) Then
                    File.Copy(p_Common_path_Sourcecode, p_Common_path)
                End If
            End If

            Return True

        Catch ex As Exception
            Console.WriteLine("Fehler_beim_Kopieren_von_Verzeichnissen")
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Copies the installed Finanzierung file into the economy data folder only when no user copy
    ''' exists yet, so credit terms the user has edited are kept.
    ''' </summary>
    Public Overrides Function KreditKonditionenKopieren() As Boolean
        Dim p_path_Src_credit_terms As String
        Dim p_path_Dst_credit_terms As String
        Dim pfadArr() As String

        Try
            pfadArr = New String(0) {}
            pfadArr(0) = getPfadWirtschaftlichkeitDaten()
            ' Die Kreditkonditionen der Installation kommen unter dem Namen an, unter dem die
            ' Finanzierungsseite sie liest (LeseKreditkonditionen: Bank.conv).
            p_path_Dst_credit_terms = Galnelio.Helper.IO.CombinePathAndFileName(pfadArr, "Bank.conv")

            If Not File.Exists(p_path_Dst_credit_terms) Then
                pfadArr = New String(2) {}
                pfadArr(0) = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
                pfadArr(1) = Application.CompanyName
                pfadArr(2) = Application.ProductName
                p_path_Src_credit_terms = Galnelio.Helper.IO.CombinePathAndFileName(pfadArr, "Finanzierung")

                If File.Exists(p_path_Src_credit_terms) Then
                    File.Copy(p_path_Src_credit_terms, p_path_Dst_credit_terms)
                End If
            End If

            Return True

        Catch ex As Exception
            Console.WriteLine("Fehler_beim_Kopieren_von_Verzeichnissen")
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Copies the installed Datenbank folder into the per-user database folder, creating the target
    ''' first. It returns False on any error, including a missing source folder.
    ''' </summary>
    Public Overrides Function DatenbankenKopieren() As Boolean
        Dim p_release_full As Boolean
        Dim p_path_Dst_db As String
        Dim p_path_Src_db As String
        Dim pfadArr() As String

        Try
            pfadArr = New String(3) {}
            pfadArr(0) = Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
            pfadArr(1) = Application.CompanyName
            pfadArr(2) = Application.ProductName
            pfadArr(3) = "Datenbank"
            p_path_Src_db = Galnelio.Helper.IO.CombinePath(pfadArr)

            p_path_Dst_db = getPfadDatabase()

            If Not (Directory.Exists(p_path_Dst_db)) Then
                Directory.CreateDirectory(p_path_Dst_db)
            End If

            ' True when any installed file is written later than the same-named user file. The
            ' result is passed as the fourth copyDirectory argument.
            p_release_full = sind_CommonDaten_aktueller(p_path_Src_db, p_path_Dst_db)

            Galnelio.Helper.IO.copyDirectory(p_path_Src_db, p_path_Dst_db, True, p_release_full, Nothing, Nothing, "")

            Return True

        Catch ex As Exception
            Console.WriteLine("Fehler_beim_Kopieren_von_Verzeichnissen")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the full country list from the location list, with one entry per country of each
    ''' continent, and registers it as the set of allowed countries. Needs initStandorte first.
    ''' </summary>
    Public Overrides Function initLaenderfreigaben() As Boolean

        Try

            '------------------------ Auswahl zugelassener Länder (alle erlaubt)
            Dim l_liste_laender As New List(Of Galnelio.Artikel.Laenderfreigabe.Land)
            Dim LaenderListe() As Galnelio.Controls.ComboBoxItemListe

            LaenderListe = g_StandortListe.getKontinente
            For Each item As Galnelio.Controls.ComboBoxItemListe In LaenderListe

                Dim BLaenderListe() As Galnelio.Controls.ComboBoxItemListe
                BLaenderListe = g_StandortListe.getLaender(CInt(item.ID))
                For Each itsub As Galnelio.Controls.ComboBoxItemListe In BLaenderListe

                    ' The ID joins the continent ID and country ID with an underscore. For
                    ' example, continent 2 and country 15 give 2_15.
                    l_liste_laender.Add(New Galnelio.Artikel.Laenderfreigabe.Land(item.ID & "_" & itsub.ID, itsub.Name))

                Next
            Next
            Galnelio.Artikel.Laenderfreigabe.Laenderfreigabe.setAlle_Laender(l_liste_laender)

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reloads all databases through ModPVscout. Any exception is logged and reported as False.
    ''' </summary>
    Public Overrides Function DatenbankenEinlesen() As Boolean
        Try
            ModPVscout.reloadDatenbanken()
            Return True
        Catch ex As Exception
            Console.WriteLine("Fehler_beim_Einlesen_der_Datenbanken")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Walks the common tree recursively and returns True on the first same-named file whose common
    ''' copy was written later than the user copy. For example, Datenbank\a.db written after the
    ''' user's a.db gives True. Files that exist only on the common side never count.
    ''' </summary>
    Private Function sind_CommonDaten_aktueller(ByVal p_path_Common As String, ByVal p_path_User As String) As Boolean

        Dim p_filename_Common As String
        Dim p_filename_User As String
        Dim p_lastwritetime_Common As FileInfo
        Dim p_lastwritetime_User As FileInfo
        Dim p_subdir_Common As String
        Dim l_subdir_Common_arr() As String
        Dim s1 As String
        Dim p_bucket As Boolean

        For Each p_filename_Common In Directory.GetFiles(p_path_Common)
            p_lastwritetime_Common = New FileInfo(p_filename_Common)

            ' This is checked only when the common folder holds at least one file. A missing user
            ' folder then counts as outdated. A common folder with no files of its own only
            ' recurses into its subfolders.
            If Not Directory.Exists(p_path_User) Then
                Return True
            End If

            For Each p_filename_User In Directory.GetFiles(p_path_User)
                p_lastwritetime_User = New FileInfo(p_filename_User)

                ' String.Equals compares ordinally, so names that differ only in case are treated
                ' as different files.
                If String.Equals(p_lastwritetime_Common.Name, p_lastwritetime_User.Name) Then
                    If DateTime.Compare(p_lastwritetime_Common.LastWriteTime, p_lastwritetime_User.LastWriteTime) > 0 Then
                        Return True
                    End If
                End If
            Next
        Next

        For Each p_subdir_Common In Directory.GetDirectories(p_path_Common)

            ' The user-side path for a subfolder is built from the last backslash-separated
            ' segment of the common subfolder path. For example, Common\Datenbank\DE maps to
            ' User\DE.
            l_subdir_Common_arr = p_subdir_Common.Split("\"c)
            If l_subdir_Common_arr.GetLength(0) > 0 Then
                s1 = l_subdir_Common_arr(l_subdir_Common_arr.GetLength(0) - 1)
                p_bucket = sind_CommonDaten_aktueller(p_subdir_Common, p_path_User & "\" & s1)
                If p_bucket Then
                    Return True
                End If
            End If

        Next

        Return False
    End Function

    ''' <summary>
    ''' Switches location files to encrypted mode and builds the shared serializer. It then loads
    ''' g_StandortListe from the location folder, which initLaenderfreigaben depends on.
    ''' </summary>
    Public Overrides Function initStandorte() As Boolean
        Try

            Galnelio.Standort.Standort.StandorteCrypted = True
            Dim b(23) As Byte
            ' The 24-byte and 8-byte arrays match the key and IV lengths that
            ' TripleDESCryptoServiceProvider takes, and location text is handled as UTF-8.
            g_SerializerStandorte = Galnelio.Serialisation.create(b, New Byte(7) {}, New System.Security.Cryptography.TripleDESCryptoServiceProvider, 1024, System.Text.Encoding.UTF8)

            g_StandortListe = New Galnelio.StandortListe(getPfadStandorte(), g_SerializerStandorte)
            Return True
        Catch ex As Exception
            Console.WriteLine("Fehler beim Einlesen der Standorte: " & ex.Message & " " & ex.StackTrace)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Acts only when the configured project folder is exactly one of three legacy folders under My
    ''' Documents. In that case it resets the setting to its default, moves the top-level files of
    ''' all three folders there and deletes the folders once they are empty.
    ''' </summary>
    Public Function ProjektDateienVomHSETUPfadVerscheieben() As Boolean
        Dim p_istStandardpfad As Boolean
        Dim p_old_and_new_paththe_projected_stadard_documents As Dictionary(Of String, String)
        Dim p_list_the_projected_standard_documents_sources As List(Of String)
        Dim p_paththe_hype_documents As String
        Dim p_paththe_current_documents As String
        Dim p_paththe_hype_documentsProjekt As String
        Dim p_path_projektdatenverzeichnis As String
        Dim p_file_list() As String
        Dim p_path_directory As String
        Dim p_file_source As String
        Dim p_Eintrag As KeyValuePair(Of String, String)
        Dim p_pfadArr() As String

        p_pfadArr = New String(3) {}
        p_pfadArr(0) = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        p_pfadArr(1) = "PVscout"
        p_pfadArr(2) = "LANDANEX"
        p_pfadArr(3) = "Projektdaten"
        p_paththe_hype_documentsProjekt = Galnelio.Helper.IO.CombinePath(p_pfadArr)

        p_pfadArr = New String(3) {}
        p_pfadArr(0) = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        p_pfadArr(1) = "PVscout"
        p_pfadArr(2) = "LANDANEX"
        p_pfadArr(3) = "Projekt"
        p_paththe_hype_documents = Galnelio.Helper.IO.CombinePath(p_pfadArr)

        p_pfadArr = New String(3) {}
        p_pfadArr(0) = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        p_pfadArr(1) = "PVscout"
        p_pfadArr(2) = "LANDANEX"
        p_pfadArr(3) = "Projektdateien"
        p_paththe_current_documents = Galnelio.Helper.IO.CombinePath(p_pfadArr)

        p_list_the_projected_standard_documents_sources = New List(Of String)
        p_list_the_projected_standard_documents_sources.Add(p_paththe_hype_documentsProjekt)
        p_list_the_projected_standard_documents_sources.Add(p_paththe_hype_documents)
        p_list_the_projected_standard_documents_sources.Add(p_paththe_current_documents)

        p_old_and_new_paththe_projected_stadard_documents = New Dictionary(Of String, String)

        p_istStandardpfad = False
        For Each p_path_projektdatenverzeichnis In p_list_the_projected_standard_documents_sources
            ' This is a plain string comparison, so the same folder written with different case or
            ' a trailing separator does not count as a match.
            If g_SettingsApplication.PfadProjektdateien = p_path_projektdatenverzeichnis Then
                p_istStandardpfad = True
                Exit For
            End If
        Next

        If Not p_istStandardpfad Then
            Return True
        End If

        ' The setting is reset and saved before any file moves. A failure during the moves
        ' therefore still leaves the new path stored.
        g_SettingsApplication.PfadProjektdateien = CStr(Galnelio.Settings.GetDefaultValue(Galnelio.Settings.SettingsParameter.PfadProjektdateien))
        g_SettingsApplication.SaveSettings()

        For Each p_path_directory In p_list_the_projected_standard_documents_sources
            If Directory.Exists(p_path_directory) Then
                p_file_list = Directory.GetFiles(p_path_directory)
                If p_file_list IsNot Nothing AndAlso p_file_list.GetLength(0) > 0 Then
                    For Each p_file_source In p_file_list
                        ' The target path is made by replacing the source folder text with the new
                        ' folder. Only files directly in each folder are collected, and keys
                        ' cannot collide because the folders differ.
                        p_old_and_new_paththe_projected_stadard_documents.Add(p_file_source, p_file_source.Replace(p_path_directory, g_SettingsApplication.PfadProjektdateien))
                    Next
                End If
            End If
        Next

        If p_old_and_new_paththe_projected_stadard_documents.Count > 0 Then
            ModMsgBox.MsgBox(String.Format(getText("Die Projektdokumente aus dem allgemeinen Hype-Dokumente Ordner folgendes Projekt {0},"), p_old_and_new_paththe_projected_stadard_documents.Count, g_SettingsApplication.PfadProjektdateien), MsgBoxStyle.Information, getText("Freischaltung"))

            For Each p_Eintrag In p_old_and_new_paththe_projected_stadard_documents
                Galnelio.Helper.IO.moveFile(p_Eintrag.Key, p_Eintrag.Value)
            Next
        End If

        ' deleteEmptyDirectory runs even when no files were moved, so empty legacy folders are
        ' cleaned up as well.
        For Each p_path_directory In p_list_the_projected_standard_documents_sources
            If Directory.Exists(p_path_directory) Then
                Galnelio.Helper.IO.deleteEmptyDirectory(p_path_directory, True)
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Same pattern as the project-file move, but for one legacy export folder and the parts-list
    ''' export path setting.
    ''' </summary>
    Public Function ExportDateienVomHSETUPfadVerscheieben() As Boolean
        Dim p_CopyValid As Boolean
        Dim p_old_and_new_paththe_projected_stadard_documents As Dictionary(Of String, String)
        Dim p_list_the_projected_standard_documents_sources As List(Of String)
        Dim p_paththe_hype_documentsExport As String
        Dim p_path_projektdatenverzeichnis As String
        Dim p_file_list As String()
        Dim p_path_directory As String
        Dim p_file_path As String
        Dim p_Eintrag As KeyValuePair(Of String, String)
        Dim p_pfadArr() As String

        p_pfadArr = New String(3) {}
        p_pfadArr(0) = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
        p_pfadArr(1) = "PVscout"
        p_pfadArr(2) = "LANDANEX"
        p_pfadArr(3) = "Export"
        p_paththe_hype_documentsExport = Galnelio.Helper.IO.CombinePath(p_pfadArr)

        p_list_the_projected_standard_documents_sources = New List(Of String)
        p_list_the_projected_standard_documents_sources.Add(p_paththe_hype_documentsExport)

        p_old_and_new_paththe_projected_stadard_documents = New Dictionary(Of String, String)

        p_CopyValid = False
        For Each p_path_projektdatenverzeichnis In p_list_the_projected_standard_documents_sources
            If g_SettingsApplication.PfadStuecklistenexport = p_path_projektdatenverzeichnis Then
                p_CopyValid = True
                Exit For
            End If
        Next

        If Not (p_CopyValid) Then
            Return True
        End If

        g_SettingsApplication.PfadStuecklistenexport = CStr(Galnelio.Settings.GetDefaultValue(Galnelio.Settings.SettingsParameter.PfadStuecklistenexport))
        g_SettingsApplication.SaveSettings()

        For Each p_path_directory In p_list_the_projected_standard_documents_sources
            If Directory.Exists(p_path_directory) Then
                p_file_list = Directory.GetFiles(p_path_directory)
                If p_file_list IsNot Nothing AndAlso p_file_list.GetLength(0) > 0 Then
                    For Each p_file_path In p_file_list
                        p_old_and_new_paththe_projected_stadard_documents.Add(p_file_path, p_file_path.Replace(p_path_directory, g_SettingsApplication.PfadStuecklistenexport))
                    Next
                End If
            End If
        Next

        If p_old_and_new_paththe_projected_stadard_documents.Count > 0 Then
            ModMsgBox.MsgBox(String.Format(getText("Die Exportdateien ({0}) wurden nach {1} verschoben."), p_old_and_new_paththe_projected_stadard_documents.Count, g_SettingsApplication.PfadStuecklistenexport), MsgBoxStyle.Information, getText("Stücklistenexport"))

            For Each p_Eintrag In p_old_and_new_paththe_projected_stadard_documents
                Galnelio.Helper.IO.moveFile(p_Eintrag.Key, p_Eintrag.Value)
            Next
        End If

        For Each p_path_directory In p_list_the_projected_standard_documents_sources
            If Directory.Exists(p_path_directory) Then
                Galnelio.Helper.IO.deleteEmptyDirectory(p_path_directory, True)
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Moves eight named entries from ApplicationData\PVscout\ProductName to
    ''' ApplicationData\CompanyName\ProductName, creating the target folder if needed. Individual
    ''' failures are only logged, and it always returns True.
    ''' </summary>
    Public Function VerschiebeDateienAusDenAnwenderdaten() As Boolean
        Dim l_filepub_arr() As String
        Dim p_pfad_Common As String
        Dim p_pfad_Common_temp As String
        Dim p_file As String
        Dim p_pfad_Anwenderdaten As String
        Dim pfadArr() As String

        pfadArr = New String(2) {}
        pfadArr(0) = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        pfadArr(1) = "PVscout"
        pfadArr(2) = Application.ProductName
        p_pfad_Common_temp = Galnelio.Helper.IO.CombinePath(pfadArr)

        pfadArr = New String(2) {}
        pfadArr(0) = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        pfadArr(1) = Application.CompanyName
        pfadArr(2) = Application.ProductName
        p_pfad_Common = Galnelio.Helper.IO.CombinePath(pfadArr)

        If Not (Directory.Exists(p_pfad_Common)) Then
            Directory.CreateDirectory(p_pfad_Common)
        End If

        pfadArr = New String(7) {}
        pfadArr(0) = "sync.cfg.xml"
        pfadArr(1) = "ModulVermessung.db"
        pfadArr(2) = "textures.db"
        pfadArr(3) = "PhotoVorlagen.db"
        pfadArr(4) = "Einstellungen.xml"
        pfadArr(5) = "Preise.db"
        pfadArr(6) = "export"
        pfadArr(7) = "Kataloge.db"
        l_filepub_arr = pfadArr

        For Each p_file In l_filepub_arr
            p_pfad_Anwenderdaten = p_pfad_Common_temp & Path.DirectorySeparatorChar & p_file
            ' File.Exists is False for a directory, so the export entry is moved only when it is a
            ' file. File.Move throws when the target already exists, and that case is caught and
            ' logged below.
            If File.Exists(p_pfad_Anwenderdaten) Then

                Try
                    File.Move(p_pfad_Anwenderdaten, p_pfad_Common & Path.DirectorySeparatorChar & p_file)
                Catch ex As Exception
                    Console.WriteLine(String.Format("Der_Dateikonnte nicht kopiert_werden_{0}", p_pfad_Anwenderdaten))
                End Try

            End If

        Next

        Return True

    End Function

#End Region
    ''' <summary>
    ''' Checks the licence and returns False only when a licence exception is raised here. Other
    ''' exception types are not caught and reach the caller.
    ''' </summary>
    Public Overrides Function LizenzGueltig() As Boolean
        Dim p_pfad_LizenzAlt As String
        Dim p_SoftwareLevel As Object
        Dim FrmMsgBox_temp As FrmMsgBox

        Try
            ' Failing registry entries end the check: after the message, any open main dialog is
            ' closed and the thrown licence exception falls into the catch block below.
            If Not (ModMelvaToLizenz.RegistryEntriesCorrect()) Then
                ModMsgBox.MsgBox(Me, getText("Error in activation or missing rights. Please call administrator"), MsgBoxStyle.Exclamation, getText("Access denied"))

                If g_dlgMain IsNot Nothing Then
                    g_dlgMain.Close()
                End If

                Throw New Galnelio.Lizenz.Exception
            End If

            ' If the licence file is missing, an older licence stored as Projektdaten.db under
            ' ApplicationData\ProductName is moved into its place first.
            If Not File.Exists(ModMelvaToLizenz.getLicenseFileName) Then
                p_pfad_LizenzAlt = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData).ToString, Application.ProductName) & Path.DirectorySeparatorChar & "Projektdaten.db"

                If File.Exists(p_pfad_LizenzAlt) Then
                    Galnelio.Helper.IO.moveFile(p_pfad_LizenzAlt, ModMelvaToLizenz.getLicenseFileName)
                End If
            End If

            ' The licence library shows its dialogs through this application's message-box
            ' functions, so they must be registered before LizenzGueltig below is called.
            Galnelio.Lizenz.ModMsgBox.initMsgBox(New Galnelio.Lizenz.ModSplashScreen.delegateMsgBox(AddressOf ModMsgBox.MsgBox), New Galnelio.Lizenz.ModSplashScreen.delegateMsgBoxTimer(AddressOf ModMsgBox.MsgBoxTimer))

            ' Without a licence the program switches to the Gestellsystem mode. Otherwise the
            ' software level is remembered so that a change made during the library check can be
            ' detected.
            If ModMelvaToLizenz.getLicense Is Nothing Then
                ModMelvaToLizenz.setToGestellsystem()
            Else
                p_SoftwareLevel = ModMelvaToLizenz.getLicense.SoftwareLevel

                Galnelio.Lizenz.ModSplashScreen.LizenzGueltig(Me, Application.ProductName, Application.ProductVersion, ModMelvaToLizenz.getInstallDateFromRegistry, ModMelvaToLizenz.getTestzeitraumInTagen, 30, 180, 15, 20, _
                                                                   getText("Access denied"), getText("Lizenz_abgelaufen"), getText("Lizenz_aktivieren"), _
                                                                   AddressOf ModMelvaToLizenz.showFrmAktivierungsAssistent, _
                                                                   AddressOf ModMelvaToLizenz.getLicenseFileName, _
                                                                   AddressOf ModMelvaToLizenz.getLicense, _
                                                                   AddressOf ModMelvaToLizenz.isLicenseOnDiscValid, _
                                                                   AddressOf ModPVscout.getWebProxy)

                ' A different level after the check means the licence changed, for example when a
                ' trial ends. Listeners are told and the user sees a modal notice.
                If p_SoftwareLevel <> ModMelvaToLizenz.getLicense.SoftwareLevel Then
                    RaiseEvent LicenseChanged(Me, New EventArgs)
                    FrmMsgBox_temp = New FrmMsgBox(g_dlgMain, getText("Software wurde nach 30 Tagen nicht aktivert Heraktivieren."), MsgBoxStyle.Information, getText("Testversion"))
                    FrmMsgBox_temp.Icon = getApplicationIcon()
                    FrmMsgBox_temp.ShowDialog()
                    FrmMsgBox_temp.Dispose()
                End If

                ' Clears the cached licence so that the getLicense call below returns the state
                ' after the check.
                ModMelvaToLizenz.resetLicense()
            End If

            If Not (ModMelvaToLizenz.getLicense Is Nothing) Then
                ' A licence with a software level below 4 is not kept: the program switches to the
                ' Gestellsystem mode and the licence file is deleted.
                If (ModMelvaToLizenz.getLicense.SoftwareLevel < 4) Then
                    ModMelvaToLizenz.setToGestellsystem()
                    File.Delete(ModMelvaToLizenz.getLicenseFileName)
                End If
            End If


        Catch ex As Galnelio.Lizenz.Exception
            ModMsgBox.MsgBox(getText("Lizenz_ungültig"), MsgBoxStyle.Critical)
            RaiseEvent LicenseNotValid(Me, New EventArgs, ex)
            Return False
        End Try


        Return True

    End Function


    ''' <summary>
    ''' Shows a warning when the Windows display scaling is not standard, but does not stop startup.
    ''' </summary>
    Private Function istAnzeigegroesseStandard() As Boolean
        If Not Galnelio.Helper.Windows.istAnzeigegroesseStandard(Me) Then
            ModMsgBox.MsgBox(Me, PVscout.Sprache.Sprache.getText("Windows"), MsgBoxStyle.Exclamation, PVscout.Sprache.Sprache.getText("Access denied"))
        End If
    End Function

#End Region

End Class
End Namespace
