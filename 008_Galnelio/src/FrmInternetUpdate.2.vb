' Runs an update dialog: the start button resets status, starts a timer and launches background
' workers that fetch version information and, for each enabled and checked box, program, database
' and location updates. Flags set by those downloads are read back through public queries. Closing
' is refused while any worker runs; the user is offered cancellation of all of them instead. After
' a complete program download, closing can raise an event carrying the local setup path.
Imports System.Net
Imports Galnelio.Forms
Imports Galnelio.Interface
Imports Galnelio.Translation
Imports Galnelio.Controls
Imports Galnelio.Helper

Partial Public Class FrmInternetUpdate
    Inherits FrmBase

    Private WithEvents m_Timer As System.Windows.Forms.Timer

#Region "Private Member "
    ''' <summary>
    ''' Set to 999 together with m_FehlerVorhanden when the start is refused for a missing licence
    ''' confirmation.
    ''' </summary>
    Private m_FehlerNummer As Integer
    Private m_FehlerVorhanden As Boolean
    ''' <summary>
    ''' Set only when the user confirms cancelling running workers from the close prompt.
    ''' </summary>
    Private m_Abbruch As Boolean
    Private m_EsWurdeEineNeueSetupEXEherruntergeladen As Boolean
    Private m_EsWurdenNeueStandorteHerrunterGeladen As Boolean
    Private m_EsWurdenNeueDatenbankHerrunterGeladen As Boolean
    Private m_LocalDirSetupEXE As String
    Private m_WebProxy As WebProxy
    Private m_fcodeProgramm As Integer
    Public Event StarteDasSetupUndBeendeDasProgramm As StarteDasSetupUndBeendeDasProgrammEventHandler
#End Region

    ''' <summary>
    ''' Each worker is checked for Nothing first, so an absent worker counts as idle rather than
    ''' throwing.
    ''' </summary>
    Private Function sindBackgroundWorkerAktiv() As Boolean
        If Not bgwVersionsInfo Is Nothing Then If bgwVersionsInfo.IsBusy Then Return True
        If Not bgwProgrammUpdate Is Nothing Then If bgwProgrammUpdate.IsBusy Then Return True
        If Not bgwDatenbankUpdate Is Nothing Then If bgwDatenbankUpdate.IsBusy Then Return True
        If Not bgwStandortUpdate Is Nothing Then If bgwStandortUpdate.IsBusy Then Return True
        Return False
    End Function

    ''' <summary>
    ''' CancelAsync only requests cancellation, and idle workers are skipped because they have
    ''' nothing to cancel.
    ''' </summary>
    Private Sub alleBackgroundWorkerBeenden()
        If Not bgwVersionsInfo Is Nothing Then If bgwVersionsInfo.IsBusy Then bgwVersionsInfo.CancelAsync()
        If Not bgwProgrammUpdate Is Nothing Then If bgwProgrammUpdate.IsBusy Then bgwProgrammUpdate.CancelAsync()
        If Not bgwDatenbankUpdate Is Nothing Then If bgwDatenbankUpdate.IsBusy Then bgwDatenbankUpdate.CancelAsync()
        If Not bgwStandortUpdate Is Nothing Then If bgwStandortUpdate.IsBusy Then bgwStandortUpdate.CancelAsync()
    End Sub

    Public Function WurdenUpdatesHerrunterGeladen() As Boolean
        If m_EsWurdeEineNeueSetupEXEherruntergeladen Then Return True
        If m_EsWurdenNeueStandorteHerrunterGeladen Then Return True
        If m_EsWurdenNeueDatenbankHerrunterGeladen Then Return True
        Return False
    End Function

    ''' <summary>
    ''' True only when a setup file was flagged as downloaded, the program progress bar reads
    ''' exactly 100 and m_fcodeProgramm is zero; a bar at 99 or a nonzero code yields False.
    ''' </summary>
    Public Function WurdeProgrammUpdateErfolgreichHerrunterGeladen() As Boolean
        If m_EsWurdeEineNeueSetupEXEherruntergeladen Then
            If pbProgrammUpdate.Value = 100 Then
                ' The Integer is used as a condition, so any nonzero value counts as True here.
                If m_fcodeProgramm Then Return False

                Return True
            End If
        End If

        Return False
    End Function

    Private Sub buFrmBaseOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cCmdStart.Click
        If Me.sindBackgroundWorkerAktiv Then
            ModMsgBox.MsgBox(GetTranslate(""), MsgBoxStyle.Information, Me.Text, 0UI, 0US, 0)
            Exit Sub
        End If

        Me.resetStatus()
        m_Timer.Start()
        ' The version check starts before the licence test, so it still runs when the start is
        ' refused just below.
        bgwVersionsInfo.RunWorkerAsync()

        ' Leaves error number 999 and a timestamped, translated line prepended to the log, and
        ' starts no update worker.
        If IstEulaBestaetigungNoetig() AndAlso Not cbEulaRed.Checked Then
            tbProtokoll.Text = System.DateTime.Now.ToLongTimeString & " " & Translator.MsgBox(3, Name) & "=" & tbProtokoll.Text
            m_FehlerVorhanden = True
            m_FehlerNummer = 999
            Exit Sub
        End If

        If cChkProgram.Enabled And cChkProgram.Checked Then bgwProgrammUpdate.RunWorkerAsync()
        If cChkCatalog.Enabled And cChkCatalog.Checked Then bgwDatenbankUpdate.RunWorkerAsync()
        If cChkBundle.Enabled AndAlso cChkBundle.Checked Then bgwStandortUpdate.RunWorkerAsync()
    End Sub

    Private Sub buCloseClick(ByVal p_Sender As System.Object, ByVal e As System.EventArgs) Handles buFrmBaseClose.Click
        CloseDialog(DirectCast(p_Sender, ButtonLanguage).DialogResult)
    End Sub

    Private Sub CloseDialog(ByVal p_DialogResult As DialogResult)
        ' While work is running the dialog stays open; after confirming, the user must close again
        ' once the workers have stopped.
        If Me.sindBackgroundWorkerAktiv Then
            If ModMsgBox.MsgBox(GetTranslate(37), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, Me.Text, 0UI, 0US, 0) = MsgBoxResult.Yes Then
                m_Abbruch = True
                Me.alleBackgroundWorkerBeenden()
            End If
        Else
            Me.DialogResult = p_DialogResult
            Me.Close()
            ' The setup prompt runs after Close, and only a Yes answer raises the event with the
            ' path in m_LocalDirSetupEXE.
            If Me.WurdeProgrammUpdateErfolgreichHerrunterGeladen Then
                If ModMsgBox.MsgBox(GetTranslate(38) & m_LocalDirSetupEXE, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "", 0UI, 0US, 0) = MsgBoxResult.Yes Then
                    RaiseEvent StarteDasSetupUndBeendeDasProgramm(Me, m_LocalDirSetupEXE)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the proxy in m_WebProxy; resetProxy clears it to Nothing.
    ''' </summary>
    Public Sub setProxy(ByVal p_WebProxy As WebProxy)
        m_WebProxy = p_WebProxy
    End Sub

    Public Sub resetProxy()
        m_WebProxy = Nothing
    End Sub

End Class
