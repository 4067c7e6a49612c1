Partial Class FrmInternetUpdate
    Inherits FrmBase

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmInternetUpdate))
        Me.cBwSearchUpdate = New System.ComponentModel.BackgroundWorker()
        Me.cBwWriteBundle = New System.ComponentModel.BackgroundWorker()
        Me.cLblLanguageProgramAvailable = New Galnelio.Controls.LabelLanguage()
        Me.cLblProgramInstalled = New Galnelio.Controls.Label()
        Me.cLblProgramAvailable = New Galnelio.Controls.Label()
        Me.cLblLanguageProgramInstalled = New Galnelio.Controls.LabelLanguage()
        Me.cPbProgram = New System.Windows.Forms.ProgressBar()
        Me.cLblProgramPercent = New Galnelio.Controls.Label()
        Me.cRTbExt = New System.Windows.Forms.RichTextBox()
        Me.cChkSearchOnStart = New Galnelio.Controls.CheckBoxLanguage()
        Me.cLblCatalogPercent = New Galnelio.Controls.Label()
        Me.cPbCatalog = New System.Windows.Forms.ProgressBar()
        Me.cGbProgram = New System.Windows.Forms.GroupBox()
        Me.cChkProgram = New Galnelio.Controls.CheckBoxLanguage()
        Me.cGbCatalog = New System.Windows.Forms.GroupBox()
        Me.cLblCatalogVersion = New Galnelio.Controls.Label()
        Me.cLblLanguageCatalog = New Galnelio.Controls.LabelLanguage()
        Me.cChkCatalog = New Galnelio.Controls.CheckBoxLanguage()
        Me.cLblLanguageInfo = New Galnelio.Controls.LabelLanguage()
        Me.cGbExt = New System.Windows.Forms.GroupBox()
        Me.cCmdStart = New Galnelio.Controls.ButtonLanguage()
        Me.cGbBundle = New System.Windows.Forms.GroupBox()
        Me.cLblBundlePercent = New Galnelio.Controls.Label()
        Me.cLblLanguageBundle = New Galnelio.Controls.LabelLanguage()
        Me.cPbBundle = New System.Windows.Forms.ProgressBar()
        Me.cLblBundleVersion = New Galnelio.Controls.Label()
        Me.cChkBundle = New Galnelio.Controls.CheckBoxLanguage()
        Me.cBwWriteCat = New System.ComponentModel.BackgroundWorker()
        Me.cBwWriteCat1 = New System.ComponentModel.BackgroundWorker()
        Me.cChkRestart = New Galnelio.Controls.CheckBoxLanguage()
        Me.cGbProgram.SuspendLayout()
        Me.cGbCatalog.SuspendLayout()
        Me.cGbExt.SuspendLayout()
        Me.cGbBundle.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.BackgroundImage = CType(resources.GetObject("buFrmBaseApply.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseApply.Location = New System.Drawing.Point(588, 355)
        Me.buFrmBaseApply.Size = New System.Drawing.Size(120, 23)
        Me.buFrmBaseApply.TabIndex = 0
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(714, 355)
        Me.buFrmBaseClose.Size = New System.Drawing.Size(120, 23)
        Me.buFrmBaseClose.TabIndex = 1
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(714, 355)
        Me.buFrmBaseOk.Size = New System.Drawing.Size(120, 23)
        '
        'cBwSearchUpdate
        '
        Me.cBwSearchUpdate.WorkerSupportsCancellation = True
        '
        'cBwWriteBundle
        '
        Me.cBwWriteBundle.WorkerReportsProgress = True
        Me.cBwWriteBundle.WorkerSupportsCancellation = True
        '
        'cLblLanguageProgramAvailable
        '
        Me.cLblLanguageProgramAvailable.BackColor = System.Drawing.Color.Transparent
        Me.cLblLanguageProgramAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cLblLanguageProgramAvailable.ForeColor = System.Drawing.Color.Black
        Me.cLblLanguageProgramAvailable.ForeColor = System.Drawing.Color.Black
        Me.cLblLanguageProgramAvailable.Location = New System.Drawing.Point(16, 84)
        Me.cLblLanguageProgramAvailable.Margin = New System.Windows.Forms.Padding(3)
        Me.cLblLanguageProgramAvailable.Name = "cLblLanguageProgramAvailable"
        Me.cLblLanguageProgramAvailable.Size = New System.Drawing.Size(242, 23)
        Me.cLblLanguageProgramAvailable.TabIndex = 3
        Me.cLblLanguageProgramAvailable.LanguageTag = "Label1"
        Me.cLblLanguageProgramAvailable.Text = "Label1"
        Me.cLblLanguageProgramAvailable.UseCompatibleTextRendering = True
        '
        'cLblProgramInstalled
        '
        Me.cLblProgramInstalled.BackColor = System.Drawing.Color.Transparent
        Me.cLblProgramInstalled.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cLblProgramInstalled.ForeColor = System.Drawing.Color.Black
        Me.cLblProgramInstalled.Location = New System.Drawing.Point(268, 54)
        Me.cLblProgramInstalled.Name = "cLblProgramInstalled"
        Me.cLblProgramInstalled.Size = New System.Drawing.Size(117, 23)
        Me.cLblProgramInstalled.TabIndex = 49
        Me.cLblProgramInstalled.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cLblProgramInstalled.UseCompatibleTextRendering = True
        '
        'cLblProgramAvailable
        '
        Me.cLblProgramAvailable.BackColor = System.Drawing.Color.Transparent
        Me.cLblProgramAvailable.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cLblProgramAvailable.ForeColor = System.Drawing.Color.Black
        Me.cLblProgramAvailable.Location = New System.Drawing.Point(265, 84)
        Me.cLblProgramAvailable.Name = "cLblProgramAvailable"
        Me.cLblProgramAvailable.Size = New System.Drawing.Size(120, 23)
        Me.cLblProgramAvailable.TabIndex = 48
        Me.cLblProgramAvailable.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cLblProgramAvailable.UseCompatibleTextRendering = True
        '
        'cLblLanguageProgramInstalled
        '
        Me.cLblLanguageProgramInstalled.BackColor = System.Drawing.Color.Transparent
        Me.cLblLanguageProgramInstalled.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cLblLanguageProgramInstalled.ForeColor = System.Drawing.Color.Black
        Me.cLblLanguageProgramInstalled.ForeColor = System.Drawing.Color.Black
        Me.cLblLanguageProgramInstalled.Location = New System.Drawing.Point(16, 54)
        Me.cLblLanguageProgramInstalled.Margin = New System.Windows.Forms.Padding(3)
        Me.cLblLanguageProgramInstalled.Name = "cLblLanguageProgramInstalled"
        Me.cLblLanguageProgramInstalled.Size = New System.Drawing.Size(245, 23)
        Me.cLblLanguageProgramInstalled.TabIndex = 2
        Me.cLblLanguageProgramInstalled.LanguageTag = "Label1"
        Me.cLblLanguageProgramInstalled.Text = "Label1"
        Me.cLblLanguageProgramInstalled.UseCompatibleTextRendering = True
        '
        'cPbProgram
        '
        Me.cPbProgram.BackColor = System.Drawing.Color.FromArgb(108, 111, 112)
        Me.cPbProgram.Location = New System.Drawing.Point(67, 114)
        Me.cPbProgram.Name = "cPbProgram"
        Me.cPbProgram.Size = New System.Drawing.Size(318, 23)
        Me.cPbProgram.TabIndex = 4
        '
        'cLblProgramPercent
        '
        Me.cLblProgramPercent.BackColor = System.Drawing.Color.Transparent
        Me.cLblProgramPercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cLblProgramPercent.ForeColor = System.Drawing.Color.Black
        Me.cLblProgramPercent.Location = New System.Drawing.Point(16, 114)
        Me.cLblProgramPercent.Margin = New System.Windows.Forms.Padding(3)
        Me.cLblProgramPercent.Name = "cLblProgramPercent"
        Me.cLblProgramPercent.Size = New System.Drawing.Size(44, 23)
        Me.cLblProgramPercent.TabIndex = 52
        Me.cLblProgramPercent.Text = "Label1"
        Me.cLblProgramPercent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cLblProgramPercent.UseCompatibleTextRendering = True
        '
        'cRTbExt
        '
        Me.cRTbExt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cRTbExt.BackColor = System.Drawing.Color.White
        Me.cRTbExt.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.cRTbExt.ForeColor = System.Drawing.Color.FromArgb(108, 111, 112)
        Me.cRTbExt.Location = New System.Drawing.Point(3, 16)
        Me.cRTbExt.Name = "cRTbExt"
        Me.cRTbExt.ReadOnly = True
        Me.cRTbExt.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.cRTbExt.Size = New System.Drawing.Size(394, 152)
        Me.cRTbExt.TabIndex = 53
        Me.cRTbExt.Text = ""
        '
        'cChkSearchOnStart
        '
        Me.cChkSearchOnStart.BackColor = System.Drawing.Color.FromArgb(245, 245, 245)
        Me.cChkSearchOnStart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cChkSearchOnStart.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cChkSearchOnStart.ForeColor = System.Drawing.Color.Black
        Me.cChkSearchOnStart.Location = New System.Drawing.Point(16, 323)
        Me.cChkSearchOnStart.Name = "cChkSearchOnStart"
        Me.cChkSearchOnStart.Size = New System.Drawing.Size(219, 23)
        Me.cChkSearchOnStart.TabIndex = 1
        Me.cChkSearchOnStart.LanguageTag = "CheckBoxLanguage1"
        Me.cChkSearchOnStart.Text = "CheckBoxLanguage1"
        Me.cChkSearchOnStart.UseCompatibleTextRendering = True
        Me.cChkSearchOnStart.UseVisualStyleBackColor = True
        '
        'cLblCatalogPercent
        '
        Me.cLblCatalogPercent.BackColor = System.Drawing.Color.Transparent
        Me.cLblCatalogPercent.Enabled = False
        Me.cLblCatalogPercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cLblCatalogPercent.ForeColor = System.Drawing.Color.Black
        Me.cLblCatalogPercent.Location = New System.Drawing.Point(16, 84)
        Me.cLblCatalogPercent.Margin = New System.Windows.Forms.Padding(3)
        Me.cLblCatalogPercent.Name = "cLblCatalogPercent"
        Me.cLblCatalogPercent.Size = New System.Drawing.Size(44, 23)
        Me.cLblCatalogPercent.TabIndex = 57
        Me.cLblCatalogPercent.Text = "Label1"
        Me.cLblCatalogPercent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cLblCatalogPercent.UseCompatibleTextRendering = True
        '
        'cPbCatalog
        '
        Me.cPbCatalog.BackColor = System.Drawing.Color.FromArgb(108, 111, 112)
        Me.cPbCatalog.Enabled = False
        Me.cPbCatalog.Location = New System.Drawing.Point(70, 84)
        Me.cPbCatalog.Name = "cPbCatalog"
        Me.cPbCatalog.Size = New System.Drawing.Size(315, 23)
        Me.cPbCatalog.TabIndex = 3
        '
        'cGbProgram
        '
        Me.cGbProgram.Controls.Add(Me.cChkProgram)
        Me.cGbProgram.Controls.Add(Me.cLblProgramInstalled)
        Me.cGbProgram.Controls.Add(Me.cLblProgramAvailable)
        Me.cGbProgram.Controls.Add(Me.cLblProgramPercent)
        Me.cGbProgram.Controls.Add(Me.cPbProgram)
        Me.cGbProgram.Controls.Add(Me.cLblLanguageProgramAvailable)
        Me.cGbProgram.Controls.Add(Me.cLblLanguageProgramInstalled)
        Me.cGbProgram.Location = New System.Drawing.Point(16, 38)
        Me.cGbProgram.Margin = New System.Windows.Forms.Padding(8)
        Me.cGbProgram.Name = "cGbProgram"
        Me.cGbProgram.Size = New System.Drawing.Size(400, 144)
        Me.cGbProgram.TabIndex = 58
        Me.cGbProgram.TabStop = False
        Me.cGbProgram.Text = "GroupBox1"
        '
        'cChkProgram
        '
        Me.cChkProgram.BackColor = System.Drawing.Color.FromArgb(245, 245, 245)
        Me.cChkProgram.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cChkProgram.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cChkProgram.ForeColor = System.Drawing.Color.Black
        Me.cChkProgram.Location = New System.Drawing.Point(16, 24)
        Me.cChkProgram.Name = "cChkProgram"
        Me.cChkProgram.Size = New System.Drawing.Size(365, 23)
        Me.cChkProgram.TabIndex = 0
        Me.cChkProgram.LanguageTag = "CheckBoxLanguage1"
        Me.cChkProgram.Text = "CheckBoxLanguage1"
        Me.cChkProgram.UseCompatibleTextRendering = True
        Me.cChkProgram.UseVisualStyleBackColor = True
        '
        'cGbCatalog
        '
        Me.cGbCatalog.Controls.Add(Me.cLblCatalogVersion)
        Me.cGbCatalog.Controls.Add(Me.cLblLanguageCatalog)
        Me.cGbCatalog.Controls.Add(Me.cLblCatalogPercent)
        Me.cGbCatalog.Controls.Add(Me.cPbCatalog)
        Me.cGbCatalog.Controls.Add(Me.cChkCatalog)
        Me.cGbCatalog.Location = New System.Drawing.Point(432, 38)
        Me.cGbCatalog.Margin = New System.Windows.Forms.Padding(8)
        Me.cGbCatalog.Name = "cGbCatalog"
        Me.cGbCatalog.Size = New System.Drawing.Size(400, 114)
        Me.cGbCatalog.TabIndex = 59
        Me.cGbCatalog.TabStop = False
        Me.cGbCatalog.Text = "GroupBox2"
        '
        'cLblCatalogVersion
        '
        Me.cLblCatalogVersion.BackColor = System.Drawing.Color.Transparent
        Me.cLblCatalogVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cLblCatalogVersion.ForeColor = System.Drawing.Color.Black
        Me.cLblCatalogVersion.Location = New System.Drawing.Point(265, 54)
        Me.cLblCatalogVersion.Name = "cLblCatalogVersion"
        Me.cLblCatalogVersion.Size = New System.Drawing.Size(120, 23)
        Me.cLblCatalogVersion.TabIndex = 59
        Me.cLblCatalogVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cLblCatalogVersion.UseCompatibleTextRendering = True
        '
        'cLblLanguageCatalog
        '
        Me.cLblLanguageCatalog.BackColor = System.Drawing.Color.Transparent
        Me.cLblLanguageCatalog.Enabled = False
        Me.cLblLanguageCatalog.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cLblLanguageCatalog.ForeColor = System.Drawing.Color.Black
        Me.cLblLanguageCatalog.ForeColor = System.Drawing.Color.Black
        Me.cLblLanguageCatalog.Location = New System.Drawing.Point(16, 54)
        Me.cLblLanguageCatalog.Margin = New System.Windows.Forms.Padding(3)
        Me.cLblLanguageCatalog.Name = "cLblLanguageCatalog"
        Me.cLblLanguageCatalog.Size = New System.Drawing.Size(239, 23)
        Me.cLblLanguageCatalog.TabIndex = 58
        Me.cLblLanguageCatalog.LanguageTag = "Label1"
        Me.cLblLanguageCatalog.Text = "Label1"
        Me.cLblLanguageCatalog.UseCompatibleTextRendering = True
        '
        'cChkCatalog
        '
        Me.cChkCatalog.BackColor = System.Drawing.Color.FromArgb(245, 245, 245)
        Me.cChkCatalog.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cChkCatalog.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cChkCatalog.ForeColor = System.Drawing.Color.Black
        Me.cChkCatalog.Location = New System.Drawing.Point(16, 24)
        Me.cChkCatalog.Name = "cChkCatalog"
        Me.cChkCatalog.Size = New System.Drawing.Size(365, 23)
        Me.cChkCatalog.TabIndex = 0
        Me.cChkCatalog.LanguageTag = "CheckBoxLanguage1"
        Me.cChkCatalog.Text = "CheckBoxLanguage1"
        Me.cChkCatalog.UseCompatibleTextRendering = True
        Me.cChkCatalog.UseVisualStyleBackColor = True
        '
        'cLblLanguageInfo
        '
        Me.cLblLanguageInfo.BackColor = System.Drawing.Color.Transparent
        Me.cLblLanguageInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cLblLanguageInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cLblLanguageInfo.ForeColor = System.Drawing.Color.Black
        Me.cLblLanguageInfo.ForeColor = System.Drawing.Color.Black
        Me.cLblLanguageInfo.Location = New System.Drawing.Point(31, 353)
        Me.cLblLanguageInfo.Margin = New System.Windows.Forms.Padding(3)
        Me.cLblLanguageInfo.Name = "cLblLanguageInfo"
        Me.cLblLanguageInfo.Size = New System.Drawing.Size(200, 23)
        Me.cLblLanguageInfo.TabIndex = 2
        Me.cLblLanguageInfo.LanguageTag = "Label1"
        Me.cLblLanguageInfo.Text = "Label1"
        Me.cLblLanguageInfo.UseCompatibleTextRendering = True
        Me.cLblLanguageInfo.Visible = False
        '
        'cGbExt
        '
        Me.cGbExt.Controls.Add(Me.cRTbExt)
        Me.cGbExt.Location = New System.Drawing.Point(432, 168)
        Me.cGbExt.Margin = New System.Windows.Forms.Padding(8)
        Me.cGbExt.Name = "cGbExt"
        Me.cGbExt.Size = New System.Drawing.Size(400, 178)
        Me.cGbExt.TabIndex = 60
        Me.cGbExt.TabStop = False
        Me.cGbExt.Text = "GroupBox3"
        '
        'cCmdStart
        '
        Me.cCmdStart.AutoSize = True
        Me.cCmdStart.BackColor = System.Drawing.Color.FromArgb(204, 204, 204)
        Me.cCmdStart.BackgroundImage = CType(resources.GetObject("cCmdStart.BackgroundImage"), System.Drawing.Image)
        Me.cCmdStart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cCmdStart.Enabled = False
        Me.cCmdStart.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cCmdStart.Location = New System.Drawing.Point(241, 323)
        Me.cCmdStart.Name = "cCmdStart"
        Me.cCmdStart.NormalImage = Nothing
        Me.cCmdStart.OverImage = Nothing
        Me.cCmdStart.PressedImage = Nothing
        Me.cCmdStart.Size = New System.Drawing.Size(175, 23)
        Me.cCmdStart.TabIndex = 58
        Me.cCmdStart.Text = "Button1"
        '
        'cGbBundle
        '
        Me.cGbBundle.Controls.Add(Me.cLblBundlePercent)
        Me.cGbBundle.Controls.Add(Me.cLblLanguageBundle)
        Me.cGbBundle.Controls.Add(Me.cPbBundle)
        Me.cGbBundle.Controls.Add(Me.cLblBundleVersion)
        Me.cGbBundle.Controls.Add(Me.cChkBundle)
        Me.cGbBundle.Location = New System.Drawing.Point(16, 198)
        Me.cGbBundle.Margin = New System.Windows.Forms.Padding(8)
        Me.cGbBundle.Name = "cGbBundle"
        Me.cGbBundle.Size = New System.Drawing.Size(400, 114)
        Me.cGbBundle.TabIndex = 61
        Me.cGbBundle.TabStop = False
        Me.cGbBundle.Text = "GroupBox4"
        '
        'cLblBundlePercent
        '
        Me.cLblBundlePercent.BackColor = System.Drawing.Color.Transparent
        Me.cLblBundlePercent.Enabled = False
        Me.cLblBundlePercent.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cLblBundlePercent.ForeColor = System.Drawing.Color.Black
        Me.cLblBundlePercent.Location = New System.Drawing.Point(16, 84)
        Me.cLblBundlePercent.Margin = New System.Windows.Forms.Padding(3)
        Me.cLblBundlePercent.Name = "cLblBundlePercent"
        Me.cLblBundlePercent.Size = New System.Drawing.Size(44, 23)
        Me.cLblBundlePercent.TabIndex = 57
        Me.cLblBundlePercent.Text = "Label1"
        Me.cLblBundlePercent.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cLblBundlePercent.UseCompatibleTextRendering = True
        '
        'cLblLanguageBundle
        '
        Me.cLblLanguageBundle.BackColor = System.Drawing.Color.Transparent
        Me.cLblLanguageBundle.Enabled = False
        Me.cLblLanguageBundle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cLblLanguageBundle.ForeColor = System.Drawing.Color.Black
        Me.cLblLanguageBundle.ForeColor = System.Drawing.Color.Black
        Me.cLblLanguageBundle.Location = New System.Drawing.Point(16, 54)
        Me.cLblLanguageBundle.Margin = New System.Windows.Forms.Padding(3)
        Me.cLblLanguageBundle.Name = "cLblLanguageBundle"
        Me.cLblLanguageBundle.Size = New System.Drawing.Size(239, 23)
        Me.cLblLanguageBundle.TabIndex = 2
        Me.cLblLanguageBundle.LanguageTag = "Label1"
        Me.cLblLanguageBundle.Text = "Label1"
        Me.cLblLanguageBundle.UseCompatibleTextRendering = True
        '
        'cPbBundle
        '
        Me.cPbBundle.BackColor = System.Drawing.Color.FromArgb(108, 111, 112)
        Me.cPbBundle.Enabled = False
        Me.cPbBundle.Location = New System.Drawing.Point(67, 84)
        Me.cPbBundle.Name = "cPbBundle"
        Me.cPbBundle.Size = New System.Drawing.Size(318, 23)
        Me.cPbBundle.TabIndex = 3
        '
        'cLblBundleVersion
        '
        Me.cLblBundleVersion.BackColor = System.Drawing.Color.Transparent
        Me.cLblBundleVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cLblBundleVersion.ForeColor = System.Drawing.Color.Black
        Me.cLblBundleVersion.Location = New System.Drawing.Point(265, 54)
        Me.cLblBundleVersion.Name = "cLblBundleVersion"
        Me.cLblBundleVersion.Size = New System.Drawing.Size(120, 23)
        Me.cLblBundleVersion.TabIndex = 54
        Me.cLblBundleVersion.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.cLblBundleVersion.UseCompatibleTextRendering = True
        '
        'cChkBundle
        '
        Me.cChkBundle.BackColor = System.Drawing.Color.FromArgb(245, 245, 245)
        Me.cChkBundle.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cChkBundle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cChkBundle.ForeColor = System.Drawing.Color.Black
        Me.cChkBundle.Location = New System.Drawing.Point(16, 24)
        Me.cChkBundle.Name = "cChkBundle"
        Me.cChkBundle.Size = New System.Drawing.Size(365, 23)
        Me.cChkBundle.TabIndex = 0
        Me.cChkBundle.LanguageTag = "CheckBoxLanguage1"
        Me.cChkBundle.Text = "CheckBoxLanguage1"
        Me.cChkBundle.UseCompatibleTextRendering = True
        Me.cChkBundle.UseVisualStyleBackColor = True
        '
        'cBwWriteCat
        '
        Me.cBwWriteCat.WorkerReportsProgress = True
        Me.cBwWriteCat.WorkerSupportsCancellation = True
        '
        'cBwWriteCat1
        '
        Me.cBwWriteCat1.WorkerReportsProgress = True
        Me.cBwWriteCat1.WorkerSupportsCancellation = True
        '
        'cChkRestart
        '
        Me.cChkRestart.BackColor = System.Drawing.Color.FromArgb(245, 245, 245)
        Me.cChkRestart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cChkRestart.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.cChkRestart.ForeColor = System.Drawing.Color.Black
        Me.cChkRestart.Location = New System.Drawing.Point(16, 353)
        Me.cChkRestart.Name = "cChkRestart"
        Me.cChkRestart.Size = New System.Drawing.Size(230, 23)
        Me.cChkRestart.TabIndex = 1
        Me.cChkRestart.LanguageTag = "Label1"
        Me.cChkRestart.Text = "Label1"
        Me.cChkRestart.UseCompatibleTextRendering = True
        Me.cChkRestart.UseVisualStyleBackColor = True
        Me.cChkRestart.Visible = False
        '
        'FrmInternetUpdate
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(844, 388)
        Me.Controls.Add(Me.cGbCatalog)
        Me.Controls.Add(Me.cCmdStart)
        Me.Controls.Add(Me.cGbBundle)
        Me.Controls.Add(Me.cGbProgram)
        Me.Controls.Add(Me.cLblLanguageInfo)
        Me.Controls.Add(Me.cChkRestart)
        Me.Controls.Add(Me.cChkSearchOnStart)
        Me.Controls.Add(Me.cGbExt)
        Me.Name = "FrmInternetUpdate"
        Me.ShowInTaskbar = True
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.cGbExt, 0)
        Me.Controls.SetChildIndex(Me.cChkSearchOnStart, 0)
        Me.Controls.SetChildIndex(Me.cChkRestart, 0)
        Me.Controls.SetChildIndex(Me.cLblLanguageInfo, 0)
        Me.Controls.SetChildIndex(Me.cGbProgram, 0)
        Me.Controls.SetChildIndex(Me.cGbBundle, 0)
        Me.Controls.SetChildIndex(Me.cCmdStart, 0)
        Me.Controls.SetChildIndex(Me.cGbCatalog, 0)
        Me.cGbProgram.ResumeLayout(False)
        Me.cGbCatalog.ResumeLayout(False)
        Me.cGbExt.ResumeLayout(False)
        Me.cGbBundle.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
