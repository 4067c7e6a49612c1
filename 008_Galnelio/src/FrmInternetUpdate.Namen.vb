''' <summary>
''' Die Namen, unter denen die Teile des Internet-Updates die Hintergrundarbeiten und die Anzeigen des
''' Dialogs rufen; jeder führt auf das Steuerelement, das der Designer dafür anlegt.
''' </summary>
Partial Class FrmInternetUpdate
    Inherits FrmBase

    ''' <summary>Die erste Arbeit eines Laufs: prüft die Lizenzdaten beim Server und holt die Modultabelle.</summary>
    Private ReadOnly Property bgwVersionsInfo As System.ComponentModel.BackgroundWorker
        Get
            ' bwVersionCheck below returns this same worker, so both names refer to one
            ' BackgroundWorker; starting or cancelling through either affects the same job.
            Return Me.cBwSearchUpdate
        End Get
    End Property

    Private ReadOnly Property bwVersionCheck As System.ComponentModel.BackgroundWorker
        Get
            Return Me.cBwSearchUpdate
        End Get
    End Property

    ''' <summary>
    ''' bgwProgrammUpdate and bwProgrammUpdate both return cBwWriteCat1, so the program download has
    ''' exactly one worker. Calling RunWorkerAsync through the second name while the first runs
    ''' throws InvalidOperationException, as it does for any busy BackgroundWorker.
    ''' </summary>
    Private ReadOnly Property bgwProgrammUpdate As System.ComponentModel.BackgroundWorker
        Get
            Return Me.cBwWriteCat1
        End Get
    End Property

    Private ReadOnly Property bwProgrammUpdate As System.ComponentModel.BackgroundWorker
        Get
            Return Me.cBwWriteCat1
        End Get
    End Property

    ''' <summary>
    ''' The database names bgwDatenbankUpdate and bwDatenbank share cBwWriteCat.
    ''' </summary>
    Private ReadOnly Property bgwDatenbankUpdate As System.ComponentModel.BackgroundWorker
        Get
            Return Me.cBwWriteCat
        End Get
    End Property

    Private ReadOnly Property bwDatenbank As System.ComponentModel.BackgroundWorker
        Get
            Return Me.cBwWriteCat
        End Get
    End Property

    ''' <summary>
    ''' The location names share cBwWriteBundle.
    ''' </summary>
    Private ReadOnly Property bgwStandortUpdate As System.ComponentModel.BackgroundWorker
        Get
            Return Me.cBwWriteBundle
        End Get
    End Property

    Private ReadOnly Property bwStandorte As System.ComponentModel.BackgroundWorker
        Get
            Return Me.cBwWriteBundle
        End Get
    End Property

    ''' <summary>
    ''' Three names lead to cPbProgram: pbProgramm, pbProgrammUpdate and ProgressBarProgramm.
    ''' Setting Value through one changes what the others read.
    ''' </summary>
    Private ReadOnly Property pbProgramm As System.Windows.Forms.ProgressBar
        Get
            Return Me.cPbProgram
        End Get
    End Property

    Private ReadOnly Property pbProgrammUpdate As System.Windows.Forms.ProgressBar
        Get
            Return Me.cPbProgram
        End Get
    End Property

    ''' <summary>
    ''' The database bar has the single name pbDatenbank.
    ''' </summary>
    Private ReadOnly Property pbDatenbank As System.Windows.Forms.ProgressBar
        Get
            Return Me.cPbCatalog
        End Get
    End Property

    ''' <summary>
    ''' pbStandorte and ProgressBarStandort both return cPbBundle.
    ''' </summary>
    Private ReadOnly Property pbStandorte As System.Windows.Forms.ProgressBar
        Get
            Return Me.cPbBundle
        End Get
    End Property

    Private ReadOnly Property ProgressBarProgramm As System.Windows.Forms.ProgressBar
        Get
            Return Me.cPbProgram
        End Get
    End Property

    Private ReadOnly Property ProgressBarStandort As System.Windows.Forms.ProgressBar
        Get
            Return Me.cPbBundle
        End Get
    End Property

    ''' <summary>
    ''' lblProgressProgramm and lblProgrammProzent share cLblProgramPercent, just as
    ''' lblProgressStandort and lblStandorteProzent share cLblBundlePercent.
    ''' </summary>
    Private ReadOnly Property lblProgressProgramm As Galnelio.Controls.Label
        Get
            Return Me.cLblProgramPercent
        End Get
    End Property

    Private ReadOnly Property lblProgressStandort As Galnelio.Controls.Label
        Get
            Return Me.cLblBundlePercent
        End Get
    End Property

    Private ReadOnly Property lblProgrammProzent As Galnelio.Controls.Label
        Get
            Return Me.cLblProgramPercent
        End Get
    End Property

    Private ReadOnly Property lblDatenbankProzent As Galnelio.Controls.Label
        Get
            Return Me.cLblCatalogPercent
        End Get
    End Property

    Private ReadOnly Property lblStandorteProzent As Galnelio.Controls.Label
        Get
            Return Me.cLblBundlePercent
        End Get
    End Property

    ''' <summary>
    ''' The server's program version goes to cLblProgramAvailable. The location and database counts
    ''' below go to cLblBundleVersion and cLblCatalogVersion.
    ''' </summary>
    Private ReadOnly Property lblRemoteVersion As Galnelio.Controls.Label
        Get
            Return Me.cLblProgramAvailable
        End Get
    End Property

    Private ReadOnly Property lblAnzahlStandorte As Galnelio.Controls.Label
        Get
            Return Me.cLblBundleVersion
        End Get
    End Property

    Private ReadOnly Property lblAnzahlDatenbanken As Galnelio.Controls.Label
        Get
            Return Me.cLblCatalogVersion
        End Get
    End Property

    ''' <summary>
    ''' The constructor enables or disables cChkBundle from p_StandortUpdate; this name reads that
    ''' same box.
    ''' </summary>
    Private ReadOnly Property cbStandorteUpdate As Galnelio.Controls.CheckBoxLanguage
        Get
            Return Me.cChkBundle
        End Get
    End Property

    ''' <summary>Das Protokoll des Laufs (Statusfeld).</summary>
    Private ReadOnly Property tbProtokoll As System.Windows.Forms.RichTextBox
        Get
            ' tbProtokoll and m_Statusobject below both return cRTbExt, so protocol text and
            ' status messages land in one rich text box.
            Return Me.cRTbExt
        End Get
    End Property

    Private ReadOnly Property m_Statusobject As System.Windows.Forms.RichTextBox
        Get
            Return Me.cRTbExt
        End Get
    End Property

    ''' <summary>Der Knopf, der den Lauf startet.</summary>
    Private ReadOnly Property btnStart As Galnelio.Controls.ButtonLanguage
        Get
            Return Me.cCmdStart
        End Get
    End Property

    ''' <summary>Läuft noch eine der Hintergrundarbeiten?</summary>
    Private Function updateLaeuft() As Boolean
        ' updateLaeuft adds nothing of its own and returns whatever sindBackgroundWorkerAktiv
        ' reports.
        Return Me.sindBackgroundWorkerAktiv()
    End Function

End Class
