Partial Class FrmAuswahlModul
    Inherits FrmBase

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAuswahlModul))
        Me.Label1 = New Galnelio.Controls.Label()
        Me.LabelLanguage3 = New Galnelio.Controls.LabelLanguage()
        Me.Label_LabelDescriptionValueUnitLanguage16 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.Label_LabelDescriptionValueUnitLanguage7 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.Label_LabelDescriptionValueUnitLanguage12 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.Label_LabelDescriptionValueUnitLanguage13 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.Label_LabelDescriptionValueUnitLanguage6 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.Label_LabelDescriptionValueUnitLanguage22 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.Label_LabelDescriptionValueUnitLanguage1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.Label_LabelDescriptionValueUnitLanguage2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.Label_LabelDescriptionValueUnitLanguage5 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.ValueString_Modell = New Galnelio.Controls.ComboBox()
        Me.LabelLanguage2 = New Galnelio.Controls.LabelLanguage()
        Me.ValueString_Hersteller = New Galnelio.Controls.ComboBox()
        Me.LabelLanguage1 = New Galnelio.Controls.LabelLanguage()
        Me.UserFilterPVModule1 = New GUI.PVGenerator.UserFilterPVModule()
        Me.ButtonLanguage1 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonLanguage2 = New Galnelio.Controls.ButtonLanguage()
        Me.PictureBox1 = New Galnelio.Controls.PictureBoxLanguage()
        Me.ButtonLanguage3 = New Galnelio.Controls.ButtonLanguage()
        Me.Label_LabelDescriptionValueUnitLanguage3 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.Label_LabelDescriptionValueUnitLanguage4 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.ButtonHelp1 = New Galnelio.Controls.ButtonHelp()
        Me.ButtonHelp2 = New Galnelio.Controls.ButtonHelp()
        Me.ButtonHelp3 = New Galnelio.Controls.ButtonHelp()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buFrmBaseOk.Location = New System.Drawing.Point(537, 381)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(648, 381)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(254, 509)
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(135, 486)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Label1.Size = New System.Drawing.Size(162, 27)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = ""
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Visible = False
        '
        'LabelLanguage3
        '
        Me.LabelLanguage3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage3.Location = New System.Drawing.Point(132, 486)
        Me.LabelLanguage3.Name = "LabelLanguage3"
        Me.LabelLanguage3.Size = New System.Drawing.Size(139, 27)
        Me.LabelLanguage3.TabIndex = 48
        Me.LabelLanguage3.Tag = ""
        Me.LabelLanguage3.Text = ""
        Me.LabelLanguage3.Visible = False
        '
        'Label_LabelDescriptionValueUnitLanguage16
        '
        Me.Label_LabelDescriptionValueUnitLanguage16.AllowDrop = True
        Me.Label_LabelDescriptionValueUnitLanguage16.Font = System.Drawing.SystemFonts.DefaultFont
        Me.Label_LabelDescriptionValueUnitLanguage16.Location = New System.Drawing.Point(10, 152)
        Me.Label_LabelDescriptionValueUnitLanguage16.Name = "Label_LabelDescriptionValueUnitLanguage16"
        Me.Label_LabelDescriptionValueUnitLanguage16.Size = New System.Drawing.Size(420, 23)
        Me.Label_LabelDescriptionValueUnitLanguage16.TabIndex = 47
        Me.Label_LabelDescriptionValueUnitLanguage16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_LabelDescriptionValueUnitLanguage16.Text = Nothing
        Me.Label_LabelDescriptionValueUnitLanguage16.Description = ""
        Me.Label_LabelDescriptionValueUnitLanguage16.Unit = ""
        Me.Label_LabelDescriptionValueUnitLanguage16.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.Label_LabelDescriptionValueUnitLanguage16.ValueWidth = 260
        Me.Label_LabelDescriptionValueUnitLanguage16.UnitWidth = 40
        Me.Label_LabelDescriptionValueUnitLanguage16.DescriptionWidth = 120
        '
        'Label_LabelDescriptionValueUnitLanguage7
        '
        Me.Label_LabelDescriptionValueUnitLanguage7.AllowDrop = True
        Me.Label_LabelDescriptionValueUnitLanguage7.Font = System.Drawing.SystemFonts.DefaultFont
        Me.Label_LabelDescriptionValueUnitLanguage7.Location = New System.Drawing.Point(10, 180)
        Me.Label_LabelDescriptionValueUnitLanguage7.Name = "Label_LabelDescriptionValueUnitLanguage7"
        Me.Label_LabelDescriptionValueUnitLanguage7.Size = New System.Drawing.Size(410, 23)
        Me.Label_LabelDescriptionValueUnitLanguage7.TabIndex = 46
        Me.Label_LabelDescriptionValueUnitLanguage7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_LabelDescriptionValueUnitLanguage7.Text = Nothing
        Me.Label_LabelDescriptionValueUnitLanguage7.Description = ""
        Me.Label_LabelDescriptionValueUnitLanguage7.Unit = ""
        Me.Label_LabelDescriptionValueUnitLanguage7.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.Label_LabelDescriptionValueUnitLanguage7.ValueWidth = 310
        Me.Label_LabelDescriptionValueUnitLanguage7.UnitWidth = 30
        Me.Label_LabelDescriptionValueUnitLanguage7.DescriptionWidth = 70
        '
        'Label_LabelDescriptionValueUnitLanguage12
        '
        Me.Label_LabelDescriptionValueUnitLanguage12.AllowDrop = True
        Me.Label_LabelDescriptionValueUnitLanguage12.Font = System.Drawing.SystemFonts.DefaultFont
        Me.Label_LabelDescriptionValueUnitLanguage12.Location = New System.Drawing.Point(10, 320)
        Me.Label_LabelDescriptionValueUnitLanguage12.Name = "Label_LabelDescriptionValueUnitLanguage12"
        Me.Label_LabelDescriptionValueUnitLanguage12.Size = New System.Drawing.Size(420, 23)
        Me.Label_LabelDescriptionValueUnitLanguage12.TabIndex = 45
        Me.Label_LabelDescriptionValueUnitLanguage12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_LabelDescriptionValueUnitLanguage12.Text = Nothing
        Me.Label_LabelDescriptionValueUnitLanguage12.Description = ""
        Me.Label_LabelDescriptionValueUnitLanguage12.Unit = ""
        Me.Label_LabelDescriptionValueUnitLanguage12.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.Label_LabelDescriptionValueUnitLanguage12.ValueWidth = 260
        Me.Label_LabelDescriptionValueUnitLanguage12.UnitWidth = 40
        Me.Label_LabelDescriptionValueUnitLanguage12.DescriptionWidth = 120
        '
        'Label_LabelDescriptionValueUnitLanguage13
        '
        Me.Label_LabelDescriptionValueUnitLanguage13.AllowDrop = True
        Me.Label_LabelDescriptionValueUnitLanguage13.Font = System.Drawing.SystemFonts.DefaultFont
        Me.Label_LabelDescriptionValueUnitLanguage13.Location = New System.Drawing.Point(10, 264)
        Me.Label_LabelDescriptionValueUnitLanguage13.Name = "Label_LabelDescriptionValueUnitLanguage13"
        Me.Label_LabelDescriptionValueUnitLanguage13.Size = New System.Drawing.Size(420, 23)
        Me.Label_LabelDescriptionValueUnitLanguage13.TabIndex = 44
        Me.Label_LabelDescriptionValueUnitLanguage13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_LabelDescriptionValueUnitLanguage13.Text = Nothing
        Me.Label_LabelDescriptionValueUnitLanguage13.Description = ""
        Me.Label_LabelDescriptionValueUnitLanguage13.Unit = ""
        Me.Label_LabelDescriptionValueUnitLanguage13.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.Label_LabelDescriptionValueUnitLanguage13.ValueWidth = 260
        Me.Label_LabelDescriptionValueUnitLanguage13.UnitWidth = 40
        Me.Label_LabelDescriptionValueUnitLanguage13.DescriptionWidth = 120
        '
        'Label_LabelDescriptionValueUnitLanguage6
        '
        Me.Label_LabelDescriptionValueUnitLanguage6.AllowDrop = True
        Me.Label_LabelDescriptionValueUnitLanguage6.Font = System.Drawing.SystemFonts.DefaultFont
        Me.Label_LabelDescriptionValueUnitLanguage6.Location = New System.Drawing.Point(10, 208)
        Me.Label_LabelDescriptionValueUnitLanguage6.Name = "Label_LabelDescriptionValueUnitLanguage6"
        Me.Label_LabelDescriptionValueUnitLanguage6.Size = New System.Drawing.Size(420, 23)
        Me.Label_LabelDescriptionValueUnitLanguage6.TabIndex = 43
        Me.Label_LabelDescriptionValueUnitLanguage6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_LabelDescriptionValueUnitLanguage6.Text = Nothing
        Me.Label_LabelDescriptionValueUnitLanguage6.Description = ""
        Me.Label_LabelDescriptionValueUnitLanguage6.Unit = ""
        Me.Label_LabelDescriptionValueUnitLanguage6.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.Label_LabelDescriptionValueUnitLanguage6.ValueWidth = 250
        Me.Label_LabelDescriptionValueUnitLanguage6.UnitWidth = 40
        Me.Label_LabelDescriptionValueUnitLanguage6.DescriptionWidth = 130
        '
        'Label_LabelDescriptionValueUnitLanguage22
        '
        Me.Label_LabelDescriptionValueUnitLanguage22.AllowDrop = True
        Me.Label_LabelDescriptionValueUnitLanguage22.Font = System.Drawing.SystemFonts.DefaultFont
        Me.Label_LabelDescriptionValueUnitLanguage22.Location = New System.Drawing.Point(10, 124)
        Me.Label_LabelDescriptionValueUnitLanguage22.Name = "Label_LabelDescriptionValueUnitLanguage22"
        Me.Label_LabelDescriptionValueUnitLanguage22.Size = New System.Drawing.Size(420, 23)
        Me.Label_LabelDescriptionValueUnitLanguage22.TabIndex = 42
        Me.Label_LabelDescriptionValueUnitLanguage22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_LabelDescriptionValueUnitLanguage22.Text = Nothing
        Me.Label_LabelDescriptionValueUnitLanguage22.Description = ""
        Me.Label_LabelDescriptionValueUnitLanguage22.Unit = ""
        Me.Label_LabelDescriptionValueUnitLanguage22.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.Label_LabelDescriptionValueUnitLanguage22.ValueWidth = 260
        Me.Label_LabelDescriptionValueUnitLanguage22.UnitWidth = 40
        Me.Label_LabelDescriptionValueUnitLanguage22.DescriptionWidth = 120
        '
        'Label_LabelDescriptionValueUnitLanguage1
        '
        Me.Label_LabelDescriptionValueUnitLanguage1.AllowDrop = True
        Me.Label_LabelDescriptionValueUnitLanguage1.Font = System.Drawing.SystemFonts.DefaultFont
        Me.Label_LabelDescriptionValueUnitLanguage1.Location = New System.Drawing.Point(10, 96)
        Me.Label_LabelDescriptionValueUnitLanguage1.Name = "Label_LabelDescriptionValueUnitLanguage1"
        Me.Label_LabelDescriptionValueUnitLanguage1.Size = New System.Drawing.Size(420, 23)
        Me.Label_LabelDescriptionValueUnitLanguage1.TabIndex = 41
        Me.Label_LabelDescriptionValueUnitLanguage1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_LabelDescriptionValueUnitLanguage1.Text = Nothing
        Me.Label_LabelDescriptionValueUnitLanguage1.Description = ""
        Me.Label_LabelDescriptionValueUnitLanguage1.Unit = ""
        Me.Label_LabelDescriptionValueUnitLanguage1.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.Label_LabelDescriptionValueUnitLanguage1.ValueWidth = 260
        Me.Label_LabelDescriptionValueUnitLanguage1.UnitWidth = 40
        Me.Label_LabelDescriptionValueUnitLanguage1.DescriptionWidth = 120
        '
        'Label_LabelDescriptionValueUnitLanguage2
        '
        Me.Label_LabelDescriptionValueUnitLanguage2.AllowDrop = True
        Me.Label_LabelDescriptionValueUnitLanguage2.Font = System.Drawing.SystemFonts.DefaultFont
        Me.Label_LabelDescriptionValueUnitLanguage2.Location = New System.Drawing.Point(10, 292)
        Me.Label_LabelDescriptionValueUnitLanguage2.Name = "Label_LabelDescriptionValueUnitLanguage2"
        Me.Label_LabelDescriptionValueUnitLanguage2.Size = New System.Drawing.Size(420, 23)
        Me.Label_LabelDescriptionValueUnitLanguage2.TabIndex = 40
        Me.Label_LabelDescriptionValueUnitLanguage2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_LabelDescriptionValueUnitLanguage2.Text = Nothing
        Me.Label_LabelDescriptionValueUnitLanguage2.Description = ""
        Me.Label_LabelDescriptionValueUnitLanguage2.Unit = ""
        Me.Label_LabelDescriptionValueUnitLanguage2.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.Label_LabelDescriptionValueUnitLanguage2.ValueWidth = 260
        Me.Label_LabelDescriptionValueUnitLanguage2.UnitWidth = 40
        Me.Label_LabelDescriptionValueUnitLanguage2.DescriptionWidth = 120
        '
        'Label_LabelDescriptionValueUnitLanguage5
        '
        Me.Label_LabelDescriptionValueUnitLanguage5.AllowDrop = True
        Me.Label_LabelDescriptionValueUnitLanguage5.Font = System.Drawing.SystemFonts.DefaultFont
        Me.Label_LabelDescriptionValueUnitLanguage5.Location = New System.Drawing.Point(10, 236)
        Me.Label_LabelDescriptionValueUnitLanguage5.Name = "Label_LabelDescriptionValueUnitLanguage5"
        Me.Label_LabelDescriptionValueUnitLanguage5.Size = New System.Drawing.Size(420, 23)
        Me.Label_LabelDescriptionValueUnitLanguage5.TabIndex = 39
        Me.Label_LabelDescriptionValueUnitLanguage5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_LabelDescriptionValueUnitLanguage5.Text = Nothing
        Me.Label_LabelDescriptionValueUnitLanguage5.Description = ""
        Me.Label_LabelDescriptionValueUnitLanguage5.Unit = ""
        Me.Label_LabelDescriptionValueUnitLanguage5.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.Label_LabelDescriptionValueUnitLanguage5.ValueWidth = 260
        Me.Label_LabelDescriptionValueUnitLanguage5.UnitWidth = 40
        Me.Label_LabelDescriptionValueUnitLanguage5.DescriptionWidth = 120
        '
        'ButtonHelp1
        '
        Me.ButtonHelp1.Location = New System.Drawing.Point(405, 264)
        Me.ButtonHelp1.Name = "ButtonHelp1"
        Me.ButtonHelp1.Size = New System.Drawing.Size(21, 21)
        Me.ButtonHelp1.Text = ""
        Me.ButtonHelp1.Visible = False
        '
        'ButtonHelp2
        '
        Me.ButtonHelp2.Location = New System.Drawing.Point(405, 236)
        Me.ButtonHelp2.Name = "ButtonHelp2"
        Me.ButtonHelp2.Size = New System.Drawing.Size(21, 21)
        Me.ButtonHelp2.Text = ""
        Me.ButtonHelp2.Visible = False
        '
        'ButtonHelp3
        '
        Me.ButtonHelp3.Location = New System.Drawing.Point(405, 292)
        Me.ButtonHelp3.Name = "ButtonHelp3"
        Me.ButtonHelp3.Size = New System.Drawing.Size(21, 21)
        Me.ButtonHelp3.Text = ""
        Me.ButtonHelp3.Visible = False
        '
        'ValueString_Modell
        '
        Me.ValueString_Modell.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ValueString_Modell.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ValueString_Modell.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ValueString_Modell.FormattingEnabled = True
        Me.ValueString_Modell.Location = New System.Drawing.Point(120, 68)
        Me.ValueString_Modell.Name = "ValueString_Modell"
        Me.ValueString_Modell.Size = New System.Drawing.Size(301, 23)
        Me.ValueString_Modell.Sorted = True
        Me.ValueString_Modell.TabIndex = 50
        Me.ValueString_Modell.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ValueString_Modell.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        '
        'PictureBox1
        '
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.ToolTipText = ""
        Me.PictureBox1.Visible = False
        Me.PictureBox1.Size = New System.Drawing.Size(22, 22)
        Me.PictureBox1.Location = New System.Drawing.Point(277, 68)
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Margin = New System.Windows.Forms.Padding(0)
        '
        'LabelLanguage2
        '
        Me.LabelLanguage2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage2.Location = New System.Drawing.Point(9, 68)
        Me.LabelLanguage2.Name = "LabelLanguage2"
        Me.LabelLanguage2.Size = New System.Drawing.Size(105, 23)
        Me.LabelLanguage2.TabIndex = 51
        Me.LabelLanguage2.Tag = ""
        Me.LabelLanguage2.Text = ""
        '
        'ValueString_Hersteller
        '
        Me.ValueString_Hersteller.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ValueString_Hersteller.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ValueString_Hersteller.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ValueString_Hersteller.FormattingEnabled = True
        Me.ValueString_Hersteller.Location = New System.Drawing.Point(120, 40)
        Me.ValueString_Hersteller.Name = "ValueString_Hersteller"
        Me.ValueString_Hersteller.Size = New System.Drawing.Size(300, 23)
        Me.ValueString_Hersteller.Sorted = True
        Me.ValueString_Hersteller.TabIndex = 52
        Me.ValueString_Hersteller.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ValueString_Hersteller.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        '
        'LabelLanguage1
        '
        Me.LabelLanguage1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage1.Location = New System.Drawing.Point(10, 40)
        Me.LabelLanguage1.Name = "LabelLanguage1"
        Me.LabelLanguage1.Size = New System.Drawing.Size(110, 23)
        Me.LabelLanguage1.TabIndex = 53
        Me.LabelLanguage1.Tag = ""
        Me.LabelLanguage1.Text = ""
        '
        'UserFilterPVModule1
        '
        Me.UserFilterPVModule1.AllowDrop = True
        Me.UserFilterPVModule1.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.UserFilterPVModule1.Location = New System.Drawing.Point(445, 68)
        Me.UserFilterPVModule1.Name = "UserFilterPVModule1"
        Me.UserFilterPVModule1.Size = New System.Drawing.Size(420, 449)
        Me.UserFilterPVModule1.TabIndex = 54
        Me.UserFilterPVModule1.Text = Nothing
        '
        'ButtonLanguage1
        '
        Me.ButtonLanguage1.AllowDrop = True
        Me.ButtonLanguage1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.ButtonLanguage1.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonLanguage1.BackgroundImage = CType(resources.GetObject("ButtonLanguage1.BackgroundImage"), System.Drawing.Image)
        Me.ButtonLanguage1.Font = System.Drawing.SystemFonts.DefaultFont
        Me.ButtonLanguage1.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.ButtonLanguage1.Location = New System.Drawing.Point(11, 381)
        Me.ButtonLanguage1.Name = "ButtonLanguage1"
        Me.ButtonLanguage1.Size = New System.Drawing.Size(105, 23)
        Me.ButtonLanguage1.TabIndex = 76
        Me.ButtonLanguage1.Text = ""
        Me.ButtonLanguage1.ToolTipText = Nothing
        '
        'ButtonLanguage2
        '
        Me.ButtonLanguage2.AllowDrop = True
        Me.ButtonLanguage2.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.ButtonLanguage2.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonLanguage2.BackgroundImage = CType(resources.GetObject("ButtonLanguage2.BackgroundImage"), System.Drawing.Image)
        Me.ButtonLanguage2.Font = System.Drawing.SystemFonts.DefaultFont
        Me.ButtonLanguage2.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.ButtonLanguage2.Location = New System.Drawing.Point(121, 381)
        Me.ButtonLanguage2.Name = "ButtonLanguage2"
        Me.ButtonLanguage2.Size = New System.Drawing.Size(105, 23)
        Me.ButtonLanguage2.TabIndex = 77
        Me.ButtonLanguage2.Text = ""
        Me.ButtonLanguage2.ToolTipText = Nothing
        Me.ButtonLanguage2.Visible = False
        '
        'ButtonLanguage3
        '
        Me.ButtonLanguage3.AllowDrop = True
        Me.ButtonLanguage3.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.ButtonLanguage3.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonLanguage3.BackgroundImage = CType(resources.GetObject("ButtonLanguage3.BackgroundImage"), System.Drawing.Image)
        Me.ButtonLanguage3.Font = System.Drawing.SystemFonts.DefaultFont
        Me.ButtonLanguage3.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.ButtonLanguage3.Location = New System.Drawing.Point(231, 381)
        Me.ButtonLanguage3.Name = "ButtonLanguage3"
        Me.ButtonLanguage3.Size = New System.Drawing.Size(105, 23)
        Me.ButtonLanguage3.TabIndex = 78
        Me.ButtonLanguage3.Text = ""
        Me.ButtonLanguage3.ToolTipText = Nothing
        Me.ButtonLanguage3.Visible = False
        '
        'Label_LabelDescriptionValueUnitLanguage3
        '
        Me.Label_LabelDescriptionValueUnitLanguage3.AllowDrop = True
        Me.Label_LabelDescriptionValueUnitLanguage3.Font = System.Drawing.SystemFonts.DefaultFont
        Me.Label_LabelDescriptionValueUnitLanguage3.Location = New System.Drawing.Point(10, 348)
        Me.Label_LabelDescriptionValueUnitLanguage3.Name = "Label_LabelDescriptionValueUnitLanguage3"
        Me.Label_LabelDescriptionValueUnitLanguage3.Size = New System.Drawing.Size(380, 23)
        Me.Label_LabelDescriptionValueUnitLanguage3.TabIndex = 79
        Me.Label_LabelDescriptionValueUnitLanguage3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_LabelDescriptionValueUnitLanguage3.Text = Nothing
        Me.Label_LabelDescriptionValueUnitLanguage3.Description = ""
        Me.Label_LabelDescriptionValueUnitLanguage3.Unit = ""
        Me.Label_LabelDescriptionValueUnitLanguage3.ValueWidth = 260
        Me.Label_LabelDescriptionValueUnitLanguage3.UnitWidth = 0
        Me.Label_LabelDescriptionValueUnitLanguage3.DescriptionWidth = 120
        '
        'Label_LabelDescriptionValueUnitLanguage4
        '
        Me.Label_LabelDescriptionValueUnitLanguage4.AllowDrop = True
        Me.Label_LabelDescriptionValueUnitLanguage4.Font = System.Drawing.SystemFonts.DefaultFont
        Me.Label_LabelDescriptionValueUnitLanguage4.Location = New System.Drawing.Point(10, 375)
        Me.Label_LabelDescriptionValueUnitLanguage4.Name = "Label_LabelDescriptionValueUnitLanguage4"
        Me.Label_LabelDescriptionValueUnitLanguage4.Size = New System.Drawing.Size(380, 23)
        Me.Label_LabelDescriptionValueUnitLanguage4.TabIndex = 79
        Me.Label_LabelDescriptionValueUnitLanguage4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label_LabelDescriptionValueUnitLanguage4.Text = Nothing
        Me.Label_LabelDescriptionValueUnitLanguage4.Description = ""
        Me.Label_LabelDescriptionValueUnitLanguage4.ValueWidth = 230
        Me.Label_LabelDescriptionValueUnitLanguage4.UnitWidth = 0
        Me.Label_LabelDescriptionValueUnitLanguage4.DescriptionWidth = 150
        Me.Label_LabelDescriptionValueUnitLanguage4.Enabled = False
        '
        'FrmAuswahlModul
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(875, 562)
        Me.Controls.Add(Me.Label_LabelDescriptionValueUnitLanguage4)
        Me.Controls.Add(Me.Label_LabelDescriptionValueUnitLanguage3)
        Me.Controls.Add(Me.ButtonLanguage3)
        Me.Controls.Add(Me.ButtonLanguage2)
        Me.Controls.Add(Me.UserFilterPVModule1)
        Me.Controls.Add(Me.ButtonLanguage1)
        Me.Controls.Add(Me.LabelLanguage1)
        Me.Controls.Add(Me.ValueString_Hersteller)
        Me.Controls.Add(Me.Label_LabelDescriptionValueUnitLanguage5)
        Me.Controls.Add(Me.Label_LabelDescriptionValueUnitLanguage2)
        Me.Controls.Add(Me.Label_LabelDescriptionValueUnitLanguage1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label_LabelDescriptionValueUnitLanguage13)
        Me.Controls.Add(Me.Label_LabelDescriptionValueUnitLanguage12)
        Me.Controls.Add(Me.LabelLanguage3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.LabelLanguage2)
        Me.Controls.Add(Me.ValueString_Modell)
        Me.Controls.Add(Me.Label_LabelDescriptionValueUnitLanguage7)
        Me.Controls.Add(Me.Label_LabelDescriptionValueUnitLanguage22)
        Me.Controls.Add(Me.Label_LabelDescriptionValueUnitLanguage16)
        Me.Controls.Add(Me.Label_LabelDescriptionValueUnitLanguage6)
        Me.Controls.Add(Me.ButtonHelp2)
        Me.Controls.Add(Me.ButtonHelp1)
        Me.Controls.Add(Me.ButtonHelp3)
        Me.Name = "FrmAuswahlModul"
        Me.TopMost = True
        Me.Controls.SetChildIndex(Me.Label_LabelDescriptionValueUnitLanguage4, 0)
        Me.Controls.SetChildIndex(Me.Label_LabelDescriptionValueUnitLanguage6, 0)
        Me.Controls.SetChildIndex(Me.Label_LabelDescriptionValueUnitLanguage16, 0)
        Me.Controls.SetChildIndex(Me.Label_LabelDescriptionValueUnitLanguage22, 0)
        Me.Controls.SetChildIndex(Me.Label_LabelDescriptionValueUnitLanguage7, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.ValueString_Modell, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage2, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage3, 0)
        Me.Controls.SetChildIndex(Me.Label_LabelDescriptionValueUnitLanguage12, 0)
        Me.Controls.SetChildIndex(Me.Label_LabelDescriptionValueUnitLanguage13, 0)
        Me.Controls.SetChildIndex(Me.Label_LabelDescriptionValueUnitLanguage1, 0)
        Me.Controls.SetChildIndex(Me.Label_LabelDescriptionValueUnitLanguage2, 0)
        Me.Controls.SetChildIndex(Me.Label_LabelDescriptionValueUnitLanguage5, 0)
        Me.Controls.SetChildIndex(Me.ValueString_Hersteller, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage1, 0)
        Me.Controls.SetChildIndex(Me.ButtonLanguage1, 0)
        Me.Controls.SetChildIndex(Me.UserFilterPVModule1, 0)
        Me.Controls.SetChildIndex(Me.ButtonLanguage2, 0)
        Me.Controls.SetChildIndex(Me.ButtonLanguage3, 0)
        Me.Controls.SetChildIndex(Me.Label_LabelDescriptionValueUnitLanguage3, 0)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Label1 As Galnelio.Controls.Label
    Friend WithEvents LabelLanguage3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents Label_LabelDescriptionValueUnitLanguage16 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents Label_LabelDescriptionValueUnitLanguage7 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents Label_LabelDescriptionValueUnitLanguage12 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents Label_LabelDescriptionValueUnitLanguage13 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents Label_LabelDescriptionValueUnitLanguage6 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents Label_LabelDescriptionValueUnitLanguage22 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents Label_LabelDescriptionValueUnitLanguage1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents Label_LabelDescriptionValueUnitLanguage2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents Label_LabelDescriptionValueUnitLanguage5 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents ValueString_Modell As Galnelio.Controls.ComboBox
    Friend WithEvents LabelLanguage2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents ValueString_Hersteller As Galnelio.Controls.ComboBox
    Friend WithEvents LabelLanguage1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents UserFilterPVModule1 As GUI.PVGenerator.UserFilterPVModule
    Friend WithEvents ButtonLanguage1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonLanguage2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents PictureBox1 As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents ButtonLanguage3 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents Label_LabelDescriptionValueUnitLanguage3 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents Label_LabelDescriptionValueUnitLanguage4 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents ButtonHelp1 As Galnelio.Controls.ButtonHelp
    Friend WithEvents ButtonHelp2 As Galnelio.Controls.ButtonHelp
    Friend WithEvents ButtonHelp3 As Galnelio.Controls.ButtonHelp
End Class
