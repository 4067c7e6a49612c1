' Runs the form's background update work: a license check that fetches a module table, a program
' update, and the worker, progress and cancellation handlers for a location update. Each
' BackgroundWorker's DoWork handler starts the work. The download routine is given two callbacks:
' one polls CancellationPending, and the other clamps a percentage and passes it to
' ReportProgress, which the ProgressChanged handler then shows on a bar and a label. The program
' update first downloads a version file, compares its version with the running one, and only then
' downloads the setup executable. Results are passed through shared fields and through setStatus
' with a numeric code.
Imports Galnelio.Forms
Imports System.Net
Imports System.ComponentModel
Imports Galnelio.Lizenz

Partial Public Class FrmInternetUpdate
    Inherits FrmBase


#Region "login"
    ''' <summary>
    ''' Credentials passed to both HTTP downloads in DownloadProcessProgramm.
    ''' </summary>
    Private m_LoginUser As String
    Private m_LoginPass As String
#End Region ' login

#Region "Allgemeine Variablen"
    ''' <summary>
    ''' Reset to False at each version check, then set True when the remote version is not newer and
    ''' the download is not forced.
    ''' </summary>
    Private m_EsLiegtKeineNeueSetupDateiVor As Boolean
    ''' <summary>
    ''' Folder that the version file is downloaded into and then read back from.
    ''' </summary>
    Private m_LocalDirTempInternetUpdateFiles As String

#End Region

#Region "Internetdownload des Standortupdate"

#End Region

#Region "Lizenz prüfen"

    ''' <summary>
    ''' Passed to getPathModulTable only after a successful license check.
    ''' </summary>
    Private m_licenseFileName As String

#End Region ' Lizenz prüfen

#Region "Programmupdate"
    ''' <summary>
    ''' Full local path of the downloaded version file.
    ''' </summary>
    Private m_filenameProgramm As String
    Private Sub BackgroundWorkerLizenzdatei_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles cBwSearchUpdate.DoWork
        Dim stateCheck As ModLizenz.stateCheckLicense

        ' Without a license object or complete license data, the worker ends without checking
        ' anything.
        If s_license Is Nothing Then Return

        ' Es sind keine vollständigen Lizenzdaten vorhanden.
        If Not ModLizenz.isLizenzdatenVollstaendig(s_license.Kundennummer, s_license.Seriennummer, s_license.Produktcode, s_license.Rechnerkennung, s_license.Freischaltcode) Then Return

        ' The module table is downloaded only for OK or for a deactivated key that was
        ' reactivated; every other state leaves it untouched.
        stateCheck = s_license.checkLicence(True, Me.m_WebProxy)

        If (stateCheck = ModLizenz.stateCheckLicense.OK) Or (stateCheck = ModLizenz.stateCheckLicense.KeyOKwarDeaktivWurdeWiederAktiviert) Then
            s_license.downloadModulTable(Me.m_WebProxy.Credentials)
            s_license.getPathModulTable(m_licenseFileName)
        End If
    End Sub
    Private Sub BackgroundWorkerProgrammUpdate_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles cBwWriteCat1.DoWork
        Me.setStatus(getSprachText(""), 0, False)
        Me.DownloadProcessProgramm()
    End Sub
    Private Sub BackgroundWorkerProgrammUpdate_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles cBwWriteCat1.ProgressChanged
        ' Defines what task, what action the clsProgressBar shoud perform.
        Me.ProgressBarProgramm.Value = e.ProgressPercentage
        Me.ProgressBarProgramm.Refresh()
        ' The label follows the bar's value rather than the raw event value.
        Me.lblProgressProgramm.Text = Me.ProgressBarProgramm.Value.ToString("") & ""
    End Sub
    Private Sub BackgroundWorkerProgrammUpdate_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles cBwWriteCat1.RunWorkerCompleted
        ' The bar is set to 100 on every completion, because the result, cancellation and error
        ' fields of e are never inspected.
        Me.ProgressBarProgramm.Value = 100
        Me.lblProgressProgramm.Text = Me.ProgressBarProgramm.Value.ToString("") & ""

        Me.setStatus(getSprachText(""), 0, False)
    End Sub

    ''' <summary>
    ''' Polled by downloadFileViaHTTP and true once CancelAsync has been called on cBwWriteCat1.
    ''' </summary>
    Private Function shouldStoppProgrammUpdate() As Boolean
        Return Me.cBwWriteCat1.CancellationPending
    End Function
    ''' <summary>
    ''' Rounds and clamps the percentage to 0..100, because ReportProgress rejects values outside
    ''' that range; for example, 100.4 becomes 100 and -0.3 becomes 0.
    ''' </summary>
    Private Sub performProgrammUpdate(ByVal p_ProgressPercentage As Decimal)
        ' wie immer einpacken !
        Dim newprogress = CInt(Math.Round(p_ProgressPercentage, 0))

        If newprogress < 0 Then newprogress = 0
        If newprogress > 100 Then newprogress = 100

        Me.cBwWriteCat1.ReportProgress(newprogress)
    End Sub

    Private Sub DownloadProcessProgramm()
        Dim fileName As String
        Dim reader As System.IO.StreamReader
        Dim remoteVersion As System.Version

        System.Threading.Thread.Sleep(1000)

        ' die Versionsdatei heißt hier wie beim Server, der sie unter diesem Namen ausliefert (getProgrammupdateCheckdatei)
        fileName = id_get_programmupdate_releases
        m_filenameProgramm = IO.Path.Combine(m_LocalDirTempInternetUpdateFiles, fileName)

        ' Versionsdatei herunterladen
        m_fcodeProgramm = Galnelio.Web.ModWeb.downloadFileViaHTTP(Me.getProgrammupdateCheckdatei(), m_filenameProgramm, AddressOf shouldStoppProgrammUpdate, Nothing, True, m_LoginUser, m_LoginPass, m_WebProxy, 0)

        ' A nonzero code means the version download failed: the code is shown, and the setup
        ' download is skipped.
        If m_fcodeProgramm <> 0 Then
            Me.setStatus(getSprachText(""), m_fcodeProgramm, True)
            System.Threading.Thread.Sleep(550)
            Exit Sub
        End If

        ' Versionscheck
        reader = New System.IO.StreamReader(IO.Path.Combine(m_LocalDirTempInternetUpdateFiles, fileName))
        ' Only the first line is parsed; a line that is not a valid version string throws here.
        remoteVersion = New System.Version(reader.ReadLine())
        reader.Close()

        m_remoteVersionsString = remoteVersion.ToString
        m_EsWurdeEineNeueSetupEXEherruntergeladen = False
        m_EsLiegtKeineNeueSetupDateiVor = False

        If Not Me.cbDownloadErzwingen.Checked Then
            ' Remote equal to or older than current gives CompareTo <= 0; for example, 2.1.0
            ' against 2.1.0 gives 0, so nothing is downloaded. A checked force box skips this
            ' test.
            If remoteVersion.CompareTo(New Version(Me.AktuelleProgrammVersion)) <= 0 Then
                Me.setStatus(getSprachText(""), 0, False)
                m_EsLiegtKeineNeueSetupDateiVor = True
                Exit Sub
            End If
        End If

        ' The setup file goes to the desktop under a name built from the product name and the
        ' remote version, so each version gets its own file.
        Me.m_LocalDirSetupEXE = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), Application.ProductName & "" & remoteVersion.ToString & "")

        ' An existing file counts as already downloaded; code 800 is reported instead of
        ' downloading again.
        If IO.File.Exists(m_LocalDirSetupEXE) = True Then
            ' Es liegt schon die neue Setup-Datei vor.
            Me.m_fcodeProgramm = 800
            Me.setStatus(getSprachText(""), m_fcodeProgramm, True)
            Exit Sub
        End If

        ' Unlike the version-file download, this call passes a progress callback, so the bar moves
        ' during the setup download.
        Me.m_fcodeProgramm = Galnelio.Web.ModWeb.downloadFileViaHTTP(Me.getProgrammupdateSetupdatei(), m_LocalDirSetupEXE, AddressOf shouldStoppProgrammUpdate, AddressOf performProgrammUpdate, True, m_LoginUser, m_LoginPass, m_WebProxy, 0)

        ' The flag is set only when the download returns code 0.
        If m_fcodeProgramm = 0 Then
            m_EsWurdeEineNeueSetupEXEherruntergeladen = True
        Else
            Me.setStatus(getSprachText(""), m_fcodeProgramm, True)
        End If
    End Sub

#End Region ' Programmupdate


#Region "Standortupdate"
    ''' <summary>
    ''' Same rounding and clamping as performProgrammUpdate, but reported on cBwWriteBundle.
    ''' </summary>
    Private Sub performStandorteUpdate(ByVal p_ProgressPercentage As Decimal)
        ' wie immer einpacken !
        Dim newprogress = CInt(Math.Round(p_ProgressPercentage, 0))

        If newprogress < 0 Then newprogress = 0
        If newprogress > 100 Then newprogress = 100

        Me.cBwWriteBundle.ReportProgress(newprogress)

    End Sub
    ''' <summary>
    ''' Cancellation callback for location downloads, true once CancelAsync has been called on
    ''' cBwWriteBundle.
    ''' </summary>
    Private Function shouldStoppStandorteUpdate() As Boolean
        ' gegen entsprechendem Cacnell button checken!

        Return Me.cBwWriteBundle.CancellationPending

    End Function
    Private Sub BackgroundWorkerStandorteUpdate_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles cBwWriteBundle.DoWork

        Me.setStatus(getSprachText(""), 0, False)
        Me.DownloadProcessStandorte()

    End Sub
    Private Sub BackgroundWorkerStandorteUpdate_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles cBwWriteBundle.ProgressChanged
        ' Defines what task, what action the clsProgressBar shoud perform.

        Me.ProgressBarStandort.Value = e.ProgressPercentage
        Me.ProgressBarStandort.Refresh()
        Me.lblProgressStandort.Text = Me.ProgressBarStandort.Value.ToString("") & ""

    End Sub
    ''' <summary>
    ''' As with the program update, the bar is set to 100 whether the work finished, failed or was
    ''' cancelled.
    ''' </summary>
    Private Sub BackgroundWorkerStandorteUpdate_RunWorkerCompleted(ByVal sender As System.Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles cBwWriteBundle.RunWorkerCompleted
        ' here we defined what shusl be done after the Progress was finished/canceled.
        Me.ProgressBarStandort.Value = 100
        Me.lblProgressStandort.Text = Me.ProgressBarStandort.Value.ToString("") & ""

        Me.setStatus(getSprachText(""), 0, False)

    End Sub


    ''' <summary>
    ''' Builds the check-file address with empty arguments; getStandortupdateStandortdatei passes a
    ''' file name instead.
    ''' </summary>
    Private Function getStandortupdateCheckdatei() As String

        Return Me.getHTTPScompletteString("", "")

    End Function
    Private Function getStandortupdateStandortdatei(ByVal p_name As String) As String

        Return Me.getHTTPScompletteString(p_name, "")

    End Function

    ''' <summary>
    ''' Enables or disables the group box's direct child controls to match the checkbox, skipping
    ''' the checkbox itself and the progress bar, then re-evaluates the start button.
    ''' </summary>
    Private Sub cbStandortUpdate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cChkBundle.CheckedChanged
        Dim ctrl As Control

        For Each ctrl In Me.cGbBundle.Controls
            If ctrl.Name <> Me.cChkBundle.Name Then
                If ctrl.Name <> Me.ProgressBarStandort.Name Then
                    If Me.cChkBundle.Checked Then
                        ctrl.Enabled = True
                    Else
                        ctrl.Enabled = False
                    End If
                End If
            End If
        Next

        Me.checkButtonStart()
    End Sub


#End Region ' Standortupdate

End Class
