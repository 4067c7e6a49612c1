Partial Class FrmVerkabelung
    Inherits FrmBase

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmVerkabelung))
        Me.lvStrings = New Galnelio.Controls.ListView()
        Me.lblInfo = New Galnelio.Controls.LabelLanguage()
        Me.lblHint = New Galnelio.Controls.LabelLanguage()
        Me.pnlSettings = New System.Windows.Forms.Panel()
        Me.tbmInverterCount = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.buMaxCombinerboxes = New Galnelio.Controls.ButtonLanguage()
        Me.buInverters = New Galnelio.Controls.ButtonLanguage()
        Me.cbMaxCombinerboxes = New Galnelio.Controls.ComboBox()
        Me.cbInverters = New Galnelio.Controls.ComboBox()
        Me.pnlSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(400, 273)
        Me.buFrmBaseOk.Margin = New System.Windows.Forms.Padding(0, 5, 0, 10)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(511, 273)
        Me.buFrmBaseClose.Margin = New System.Windows.Forms.Padding(0, 10, 10, 10)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-53, 407)
        '
        'lvStrings
        '
        Me.lvStrings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvStrings.Location = New System.Drawing.Point(12, 36)
        Me.lvStrings.MultiSelect = False
        Me.lvStrings.Name = "lvStrings"
        Me.lvStrings.RowHeight = 16
        Me.lvStrings.Size = New System.Drawing.Size(602, 174)
        Me.lvStrings.SortOnColumnClick = True
        Me.lvStrings.StripedRows = False
        Me.lvStrings.TabIndex = 33
        Me.lvStrings.UseCompatibleStateImageBehavior = False
        Me.lvStrings.View = System.Windows.Forms.View.Details
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblInfo.Location = New System.Drawing.Point(5, 268)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(370, 23)
        Me.lblInfo.TabIndex = 89
        Me.lblInfo.Tag = ""
        Me.lblInfo.Text = ""
        '
        'lblHint
        '
        Me.lblHint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblHint.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHint.Location = New System.Drawing.Point(5, 286)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Size = New System.Drawing.Size(358, 23)
        Me.lblHint.TabIndex = 90
        Me.lblHint.Tag = ""
        Me.lblHint.Text = ""
        '
        'pnlSettings
        '
        Me.pnlSettings.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSettings.Controls.Add(Me.tbmInverterCount)
        Me.pnlSettings.Controls.Add(Me.buMaxCombinerboxes)
        Me.pnlSettings.Controls.Add(Me.buInverters)
        Me.pnlSettings.Controls.Add(Me.cbMaxCombinerboxes)
        Me.pnlSettings.Controls.Add(Me.cbInverters)
        Me.pnlSettings.Location = New System.Drawing.Point(0, 216)
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlSettings.Size = New System.Drawing.Size(626, 42)
        Me.pnlSettings.TabIndex = 91
        '
        'tbmInverterCount
        '
        Me.tbmInverterCount.Font = System.Drawing.SystemFonts.DefaultFont
        Me.tbmInverterCount.Location = New System.Drawing.Point(42, 18)
        Me.tbmInverterCount.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.tbmInverterCount.Name = "tbmInverterCount"
        Me.tbmInverterCount.Size = New System.Drawing.Size(70, 20)
        Me.tbmInverterCount.TabIndex = 6
        Me.tbmInverterCount.Text = ""
        Me.tbmInverterCount.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.tbmInverterCount.WholeNumbers = True
        '
        'buMaxCombinerboxes
        '
        Me.buMaxCombinerboxes.AutoSize = True
        Me.buMaxCombinerboxes.BackgroundImage = CType(resources.GetObject("buMaxCombinerboxes.BackgroundImage"), System.Drawing.Image)
        Me.buMaxCombinerboxes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buMaxCombinerboxes.Location = New System.Drawing.Point(112, 2)
        Me.buMaxCombinerboxes.Name = "buMaxCombinerboxes"
        Me.buMaxCombinerboxes.Size = New System.Drawing.Size(60, 15)
        Me.buMaxCombinerboxes.TabIndex = 5
        Me.buMaxCombinerboxes.Text = ""
        '
        'buInverters
        '
        Me.buInverters.AutoSize = True
        Me.buInverters.BackgroundImage = CType(resources.GetObject("buInverters.BackgroundImage"), System.Drawing.Image)
        Me.buInverters.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.buInverters.Location = New System.Drawing.Point(42, 2)
        Me.buInverters.Name = "buInverters"
        Me.buInverters.Size = New System.Drawing.Size(70, 15)
        Me.buInverters.TabIndex = 4
        Me.buInverters.Text = ""
        '
        'cbMaxCombinerboxes
        '
        Me.cbMaxCombinerboxes.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbMaxCombinerboxes.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbMaxCombinerboxes.FormattingEnabled = True
        Me.cbMaxCombinerboxes.Location = New System.Drawing.Point(112, 18)
        Me.cbMaxCombinerboxes.Name = "cbMaxCombinerboxes"
        Me.cbMaxCombinerboxes.Size = New System.Drawing.Size(60, 22)
        Me.cbMaxCombinerboxes.TabIndex = 3
        '
        'cbInverters
        '
        Me.cbInverters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbInverters.Font = System.Drawing.SystemFonts.DefaultFont
        Me.cbInverters.FormattingEnabled = True
        Me.cbInverters.Location = New System.Drawing.Point(42, 18)
        Me.cbInverters.Name = "cbInverters"
        Me.cbInverters.Size = New System.Drawing.Size(70, 22)
        Me.cbInverters.TabIndex = 0
        '
        'FrmVerkabelung
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(626, 313)
        Me.Controls.Add(Me.lvStrings)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.lblHint)
        Me.Controls.Add(Me.pnlSettings)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(642, 349)
        Me.Name = "FrmVerkabelung"
        Me.ShowOkButton = True
        Me.ShowInTaskbar = True
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.pnlSettings, 0)
        Me.Controls.SetChildIndex(Me.lblHint, 0)
        Me.Controls.SetChildIndex(Me.lblInfo, 0)
        Me.pnlSettings.ResumeLayout(False)
        Me.pnlSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lvStrings As Galnelio.Controls.ListView
    Friend WithEvents lblInfo As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblHint As Galnelio.Controls.LabelLanguage
    Friend WithEvents pnlSettings As System.Windows.Forms.Panel
    Friend WithEvents tbmInverterCount As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents buMaxCombinerboxes As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buInverters As Galnelio.Controls.ButtonLanguage
    Friend WithEvents cbMaxCombinerboxes As Galnelio.Controls.ComboBox
    Friend WithEvents cbInverters As Galnelio.Controls.ComboBox
End Class
