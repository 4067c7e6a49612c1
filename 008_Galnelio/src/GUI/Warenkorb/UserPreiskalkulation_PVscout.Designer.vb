Namespace GUI.Warenkorb
Partial Class UserPreiskalkulation_PVscout
    Inherits Galnelio.UserControl

    'Wird vom Windows Form-Designer benötigt.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserPreiskalkulation_PVscout))
        Me.gb_preiskalkulation = New Galnelio.Controls.GroupBoxLanguage()
        Me.btn_reload = New Galnelio.Controls.ButtonLanguage()
        Me.btn_calculateGewinn = New Galnelio.Controls.ButtonLanguage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.lbl_unit1 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_value1 = New Galnelio.Controls.LabelMaskedLanguage()
        Me.lbl_caption1 = New Galnelio.Controls.LabelLanguage()
        Me.box_value11 = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.lbl_unit7 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_unit6 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_unit5 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_unit4 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_unit3 = New Galnelio.Controls.LabelLanguage()
        Me.box_value7 = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.lbl_nr7 = New Galnelio.Controls.LabelLanguage()
        Me.box_value3 = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.lbl_nr3 = New Galnelio.Controls.LabelLanguage()
        Me.box_text3 = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.lbl_nr4 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_nr5 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_nr6 = New Galnelio.Controls.LabelLanguage()
        Me.box_text4 = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.box_text5 = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.box_text6 = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.box_text7 = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.box_value4 = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.box_value5 = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.box_value6 = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.lbl_unit11 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_unit13 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_caption13 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_value13 = New Galnelio.Controls.LabelMaskedLanguage()
        Me.lbl_caption9 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_value9 = New Galnelio.Controls.LabelMaskedLanguage()
        Me.lbl_unit9 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_unit10 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_value10 = New Galnelio.Controls.LabelMaskedLanguage()
        Me.lbl_caption10 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_caption11 = New Galnelio.Controls.LabelLanguage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.btn_preiskalk_delete = New Galnelio.Controls.ButtonLanguage()
        Me.lbl_value0 = New Galnelio.Controls.LabelMaskedLanguage()
        Me.lbl_unit0 = New Galnelio.Controls.LabelLanguage()
        Me.lbl_caption0 = New Galnelio.Controls.LabelLanguage()
        Me.gb_preiskalkulation.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'gb_preiskalkulation
        '
        Me.gb_preiskalkulation.AutoSize = True
        Me.gb_preiskalkulation.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.gb_preiskalkulation.Controls.Add(Me.btn_preiskalk_delete)
        Me.gb_preiskalkulation.Controls.Add(Me.TableLayoutPanel1)
        Me.gb_preiskalkulation.Controls.Add(Me.btn_calculateGewinn)
        Me.gb_preiskalkulation.Controls.Add(Me.btn_reload)
        Me.gb_preiskalkulation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gb_preiskalkulation.DrawBorder = False
        Me.gb_preiskalkulation.Location = New System.Drawing.Point(0, 0)
        Me.gb_preiskalkulation.Margin = New System.Windows.Forms.Padding(0)
        Me.gb_preiskalkulation.Name = "gb_preiskalkulation"
        Me.gb_preiskalkulation.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.gb_preiskalkulation.Size = New System.Drawing.Size(681, 388)
        Me.gb_preiskalkulation.TabIndex = 0
        Me.gb_preiskalkulation.Text = "gb_preiskalkulation"
        '
        'btn_reload
        '
        Me.btn_reload.AllowDrop = True
        Me.btn_reload.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_reload.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btn_reload.BackgroundImage = CType(resources.GetObject("btn_reload.BackgroundImage"), System.Drawing.Image)
        Me.btn_reload.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_reload.Enabled = False
        Me.btn_reload.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_reload.Location = New System.Drawing.Point(190, 362)
        Me.btn_reload.Name = "btn_reload"
        Me.btn_reload.Size = New System.Drawing.Size(159, 23)
        Me.btn_reload.TabIndex = 5
        Me.btn_reload.Text = ""
        '
        'btn_calculateGewinn
        '
        Me.btn_calculateGewinn.AllowDrop = True
        Me.btn_calculateGewinn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_calculateGewinn.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btn_calculateGewinn.BackgroundImage = CType(resources.GetObject("btn_calculateGewinn.BackgroundImage"), System.Drawing.Image)
        Me.btn_calculateGewinn.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_calculateGewinn.Enabled = False
        Me.btn_calculateGewinn.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_calculateGewinn.Location = New System.Drawing.Point(11, 362)
        Me.btn_calculateGewinn.Name = "btn_calculateGewinn"
        Me.btn_calculateGewinn.Size = New System.Drawing.Size(160, 23)
        Me.btn_calculateGewinn.TabIndex = 1
        Me.btn_calculateGewinn.Text = ""
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 0)
        Me.TableLayoutPanel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(667, 303)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_unit1, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_value1, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_caption1, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.box_value11, 2, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_unit7, 3, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_unit6, 3, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_unit5, 3, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_unit4, 3, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_unit3, 3, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.box_value7, 2, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_nr7, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.box_value3, 2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_nr3, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.box_text3, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_nr4, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_nr5, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_nr6, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.box_text4, 1, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.box_text5, 1, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.box_text6, 1, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.box_text7, 1, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.box_value4, 2, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.box_value5, 2, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.box_value6, 2, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_unit11, 3, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_unit13, 3, 13)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_caption13, 1, 13)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_value13, 2, 13)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_caption9, 1, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_value9, 2, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_unit9, 3, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_unit10, 3, 10)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_value10, 2, 10)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_caption10, 1, 10)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_caption11, 1, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_value0, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_unit0, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lbl_caption0, 1, 0)
        Me.TableLayoutPanel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 15)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0, 15, 0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 14
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(667, 288)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'lbl_unit1
        '
        Me.lbl_unit1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_unit1.AutoSize = True
        Me.lbl_unit1.BackColor = System.Drawing.Color.Transparent
        Me.lbl_unit1.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_unit1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_unit1.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_unit1.Location = New System.Drawing.Point(547, 31)
        Me.lbl_unit1.MinimumSize = New System.Drawing.Size(30, 13)
        Me.lbl_unit1.Name = "lbl_unit1"
        Me.lbl_unit1.Size = New System.Drawing.Size(30, 13)
        Me.lbl_unit1.TabIndex = 12
        Me.lbl_unit1.Text = ""
        Me.lbl_unit1.TextOriginal = ""
        Me.lbl_unit1.UseCompatibleTextRendering = True
        '
        'lbl_value1
        '
        Me.lbl_value1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_value1.AutoSize = True
        Me.lbl_value1.BackColor = System.Drawing.Color.Transparent
        Me.lbl_value1.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_value1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_value1.Location = New System.Drawing.Point(492, 26)
        Me.lbl_value1.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.lbl_value1.MinimumSize = New System.Drawing.Size(49, 13)
        Me.lbl_value1.Name = "lbl_value1"
        Me.lbl_value1.Size = New System.Drawing.Size(49, 22)
        Me.lbl_value1.TabIndex = 1
        Me.lbl_value1.Text = ""
        Me.lbl_value1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_value1.UseCompatibleTextRendering = True
        Me.lbl_value1.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'lbl_caption1
        '
        Me.lbl_caption1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_caption1.AutoSize = True
        Me.lbl_caption1.BackColor = System.Drawing.Color.Transparent
        Me.lbl_caption1.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_caption1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_caption1.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_caption1.Location = New System.Drawing.Point(38, 26)
        Me.lbl_caption1.Name = "lbl_caption1"
        Me.lbl_caption1.Size = New System.Drawing.Size(272, 22)
        Me.lbl_caption1.TabIndex = 0
        Me.lbl_caption1.Text = ""
        Me.lbl_caption1.TextOriginal = ""
        Me.lbl_caption1.UseCompatibleTextRendering = True
        '
        'box_value11
        '
        Me.box_value11.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.box_value11.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value11.BackColorOriginal = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value11.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.box_value11.CheckRange = True
        Me.box_value11.EnterAsTab = True
        Me.box_value11.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.box_value11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value11.Location = New System.Drawing.Point(444, 236)
        Me.box_value11.Margin = New System.Windows.Forms.Padding(125, 3, 0, 3)
        Me.box_value11.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.box_value11.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.box_value11.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.box_value11.Name = "box_value11"
        Me.box_value11.ReadOnly = True
        Me.box_value11.SelectAllOnFocus = True
        Me.box_value11.Size = New System.Drawing.Size(100, 17)
        Me.box_value11.TabIndex = 23
        Me.box_value11.Text = ""
        Me.box_value11.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.box_value11.Unit = ""
        Me.box_value11.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'lbl_unit7
        '
        Me.lbl_unit7.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_unit7.AutoSize = True
        Me.lbl_unit7.BackColor = System.Drawing.Color.Transparent
        Me.lbl_unit7.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_unit7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_unit7.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_unit7.Location = New System.Drawing.Point(547, 161)
        Me.lbl_unit7.MinimumSize = New System.Drawing.Size(30, 13)
        Me.lbl_unit7.Name = "lbl_unit7"
        Me.lbl_unit7.Size = New System.Drawing.Size(30, 13)
        Me.lbl_unit7.TabIndex = 19
        Me.lbl_unit7.Text = ""
        Me.lbl_unit7.TextOriginal = ""
        Me.lbl_unit7.UseCompatibleTextRendering = True
        '
        'lbl_unit6
        '
        Me.lbl_unit6.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_unit6.AutoSize = True
        Me.lbl_unit6.BackColor = System.Drawing.Color.Transparent
        Me.lbl_unit6.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_unit6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_unit6.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_unit6.Location = New System.Drawing.Point(547, 136)
        Me.lbl_unit6.MinimumSize = New System.Drawing.Size(30, 13)
        Me.lbl_unit6.Name = "lbl_unit6"
        Me.lbl_unit6.Size = New System.Drawing.Size(30, 13)
        Me.lbl_unit6.TabIndex = 15
        Me.lbl_unit6.Text = ""
        Me.lbl_unit6.TextOriginal = ""
        Me.lbl_unit6.UseCompatibleTextRendering = True
        '
        'lbl_unit5
        '
        Me.lbl_unit5.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_unit5.AutoSize = True
        Me.lbl_unit5.BackColor = System.Drawing.Color.Transparent
        Me.lbl_unit5.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_unit5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_unit5.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_unit5.Location = New System.Drawing.Point(547, 111)
        Me.lbl_unit5.MinimumSize = New System.Drawing.Size(30, 13)
        Me.lbl_unit5.Name = "lbl_unit5"
        Me.lbl_unit5.Size = New System.Drawing.Size(30, 13)
        Me.lbl_unit5.TabIndex = 11
        Me.lbl_unit5.Text = ""
        Me.lbl_unit5.TextOriginal = ""
        Me.lbl_unit5.UseCompatibleTextRendering = True
        '
        'lbl_unit4
        '
        Me.lbl_unit4.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_unit4.AutoSize = True
        Me.lbl_unit4.BackColor = System.Drawing.Color.Transparent
        Me.lbl_unit4.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_unit4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_unit4.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_unit4.Location = New System.Drawing.Point(547, 86)
        Me.lbl_unit4.MinimumSize = New System.Drawing.Size(30, 13)
        Me.lbl_unit4.Name = "lbl_unit4"
        Me.lbl_unit4.Size = New System.Drawing.Size(30, 13)
        Me.lbl_unit4.TabIndex = 7
        Me.lbl_unit4.Text = ""
        Me.lbl_unit4.TextOriginal = ""
        Me.lbl_unit4.UseCompatibleTextRendering = True
        '
        'lbl_unit3
        '
        Me.lbl_unit3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_unit3.AutoSize = True
        Me.lbl_unit3.BackColor = System.Drawing.Color.Transparent
        Me.lbl_unit3.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_unit3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_unit3.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_unit3.Location = New System.Drawing.Point(547, 61)
        Me.lbl_unit3.MinimumSize = New System.Drawing.Size(30, 13)
        Me.lbl_unit3.Name = "lbl_unit3"
        Me.lbl_unit3.Size = New System.Drawing.Size(30, 13)
        Me.lbl_unit3.TabIndex = 3
        Me.lbl_unit3.Text = ""
        Me.lbl_unit3.TextOriginal = ""
        Me.lbl_unit3.UseCompatibleTextRendering = True
        '
        'box_value7
        '
        Me.box_value7.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.box_value7.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value7.BackColorOriginal = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.box_value7.CheckRange = True
        Me.box_value7.EnterAsTab = True
        Me.box_value7.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.box_value7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value7.Location = New System.Drawing.Point(444, 158)
        Me.box_value7.Margin = New System.Windows.Forms.Padding(125, 3, 0, 3)
        Me.box_value7.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.box_value7.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.box_value7.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.box_value7.Name = "box_value7"
        Me.box_value7.ReadOnly = True
        Me.box_value7.SelectAllOnFocus = True
        Me.box_value7.Size = New System.Drawing.Size(100, 17)
        Me.box_value7.TabIndex = 18
        Me.box_value7.Text = ""
        Me.box_value7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.box_value7.Unit = ""
        Me.box_value7.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'lbl_nr7
        '
        Me.lbl_nr7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_nr7.AutoSize = True
        Me.lbl_nr7.BackColor = System.Drawing.Color.Transparent
        Me.lbl_nr7.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_nr7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_nr7.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_nr7.Location = New System.Drawing.Point(3, 156)
        Me.lbl_nr7.Name = "lbl_nr7"
        Me.lbl_nr7.Size = New System.Drawing.Size(29, 22)
        Me.lbl_nr7.TabIndex = 16
        Me.lbl_nr7.Text = ""
        Me.lbl_nr7.TextOriginal = ""
        Me.lbl_nr7.UseCompatibleTextRendering = True
        '
        'box_value3
        '
        Me.box_value3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.box_value3.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value3.BackColorOriginal = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.box_value3.CheckRange = True
        Me.box_value3.EnterAsTab = True
        Me.box_value3.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.box_value3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value3.Location = New System.Drawing.Point(444, 58)
        Me.box_value3.Margin = New System.Windows.Forms.Padding(125, 3, 0, 3)
        Me.box_value3.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.box_value3.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.box_value3.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.box_value3.Name = "box_value3"
        Me.box_value3.ReadOnly = True
        Me.box_value3.SelectAllOnFocus = True
        Me.box_value3.Size = New System.Drawing.Size(100, 17)
        Me.box_value3.TabIndex = 2
        Me.box_value3.Text = ""
        Me.box_value3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.box_value3.Unit = ""
        Me.box_value3.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'lbl_nr3
        '
        Me.lbl_nr3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_nr3.AutoSize = True
        Me.lbl_nr3.BackColor = System.Drawing.Color.Transparent
        Me.lbl_nr3.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_nr3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_nr3.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_nr3.Location = New System.Drawing.Point(3, 56)
        Me.lbl_nr3.Name = "lbl_nr3"
        Me.lbl_nr3.Size = New System.Drawing.Size(29, 22)
        Me.lbl_nr3.TabIndex = 0
        Me.lbl_nr3.Text = ""
        Me.lbl_nr3.TextOriginal = ""
        Me.lbl_nr3.UseCompatibleTextRendering = True
        '
        'box_text3
        '
        Me.box_text3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.box_text3.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text3.BackColorOriginal = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.box_text3.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.box_text3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text3.Location = New System.Drawing.Point(38, 59)
        Me.box_text3.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.box_text3.Name = "box_text3"
        Me.box_text3.ReadOnly = True
        Me.box_text3.Size = New System.Drawing.Size(278, 17)
        Me.box_text3.TabIndex = 1
        Me.box_text3.Unit = ""
        Me.box_text3.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        Me.box_text3.WordWrap = False
        '
        'lbl_nr4
        '
        Me.lbl_nr4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_nr4.AutoSize = True
        Me.lbl_nr4.BackColor = System.Drawing.Color.Transparent
        Me.lbl_nr4.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_nr4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_nr4.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_nr4.Location = New System.Drawing.Point(3, 81)
        Me.lbl_nr4.Name = "lbl_nr4"
        Me.lbl_nr4.Size = New System.Drawing.Size(29, 22)
        Me.lbl_nr4.TabIndex = 4
        Me.lbl_nr4.Text = ""
        Me.lbl_nr4.TextOriginal = ""
        Me.lbl_nr4.UseCompatibleTextRendering = True
        '
        'lbl_nr5
        '
        Me.lbl_nr5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_nr5.AutoSize = True
        Me.lbl_nr5.BackColor = System.Drawing.Color.Transparent
        Me.lbl_nr5.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_nr5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_nr5.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_nr5.Location = New System.Drawing.Point(3, 106)
        Me.lbl_nr5.Name = "lbl_nr5"
        Me.lbl_nr5.Size = New System.Drawing.Size(29, 22)
        Me.lbl_nr5.TabIndex = 8
        Me.lbl_nr5.Text = ""
        Me.lbl_nr5.TextOriginal = ""
        Me.lbl_nr5.UseCompatibleTextRendering = True
        '
        'lbl_nr6
        '
        Me.lbl_nr6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_nr6.AutoSize = True
        Me.lbl_nr6.BackColor = System.Drawing.Color.Transparent
        Me.lbl_nr6.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_nr6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_nr6.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_nr6.Location = New System.Drawing.Point(3, 131)
        Me.lbl_nr6.Name = "lbl_nr6"
        Me.lbl_nr6.Size = New System.Drawing.Size(29, 22)
        Me.lbl_nr6.TabIndex = 12
        Me.lbl_nr6.Text = ""
        Me.lbl_nr6.TextOriginal = ""
        Me.lbl_nr6.UseCompatibleTextRendering = True
        '
        'box_text4
        '
        Me.box_text4.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.box_text4.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text4.BackColorOriginal = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.box_text4.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.box_text4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text4.Location = New System.Drawing.Point(38, 84)
        Me.box_text4.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.box_text4.Name = "box_text4"
        Me.box_text4.ReadOnly = True
        Me.box_text4.Size = New System.Drawing.Size(278, 17)
        Me.box_text4.TabIndex = 5
        Me.box_text4.Unit = ""
        Me.box_text4.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'box_text5
        '
        Me.box_text5.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.box_text5.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text5.BackColorOriginal = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.box_text5.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.box_text5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text5.Location = New System.Drawing.Point(38, 109)
        Me.box_text5.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.box_text5.Name = "box_text5"
        Me.box_text5.ReadOnly = True
        Me.box_text5.Size = New System.Drawing.Size(278, 17)
        Me.box_text5.TabIndex = 9
        Me.box_text5.Unit = ""
        Me.box_text5.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'box_text6
        '
        Me.box_text6.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.box_text6.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text6.BackColorOriginal = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.box_text6.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.box_text6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text6.Location = New System.Drawing.Point(38, 134)
        Me.box_text6.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.box_text6.Name = "box_text6"
        Me.box_text6.ReadOnly = True
        Me.box_text6.Size = New System.Drawing.Size(278, 17)
        Me.box_text6.TabIndex = 13
        Me.box_text6.Unit = ""
        Me.box_text6.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'box_text7
        '
        Me.box_text7.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.box_text7.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text7.BackColorOriginal = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text7.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.box_text7.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.box_text7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_text7.Location = New System.Drawing.Point(38, 159)
        Me.box_text7.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.box_text7.Name = "box_text7"
        Me.box_text7.ReadOnly = True
        Me.box_text7.Size = New System.Drawing.Size(278, 17)
        Me.box_text7.TabIndex = 17
        Me.box_text7.Unit = ""
        Me.box_text7.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'box_value4
        '
        Me.box_value4.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.box_value4.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value4.BackColorOriginal = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.box_value4.CheckRange = True
        Me.box_value4.EnterAsTab = True
        Me.box_value4.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.box_value4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value4.Location = New System.Drawing.Point(444, 83)
        Me.box_value4.Margin = New System.Windows.Forms.Padding(125, 3, 0, 3)
        Me.box_value4.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.box_value4.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.box_value4.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.box_value4.Name = "box_value4"
        Me.box_value4.ReadOnly = True
        Me.box_value4.SelectAllOnFocus = True
        Me.box_value4.Size = New System.Drawing.Size(100, 17)
        Me.box_value4.TabIndex = 6
        Me.box_value4.Text = ""
        Me.box_value4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.box_value4.Unit = ""
        Me.box_value4.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'box_value5
        '
        Me.box_value5.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.box_value5.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value5.BackColorOriginal = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.box_value5.CheckRange = True
        Me.box_value5.EnterAsTab = True
        Me.box_value5.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.box_value5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value5.Location = New System.Drawing.Point(444, 108)
        Me.box_value5.Margin = New System.Windows.Forms.Padding(125, 3, 0, 3)
        Me.box_value5.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.box_value5.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.box_value5.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.box_value5.Name = "box_value5"
        Me.box_value5.ReadOnly = True
        Me.box_value5.SelectAllOnFocus = True
        Me.box_value5.Size = New System.Drawing.Size(100, 17)
        Me.box_value5.TabIndex = 10
        Me.box_value5.Text = ""
        Me.box_value5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.box_value5.Unit = ""
        Me.box_value5.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'box_value6
        '
        Me.box_value6.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.box_value6.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value6.BackColorOriginal = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value6.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.box_value6.CheckRange = True
        Me.box_value6.EnterAsTab = True
        Me.box_value6.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.box_value6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.box_value6.Location = New System.Drawing.Point(444, 133)
        Me.box_value6.Margin = New System.Windows.Forms.Padding(125, 3, 0, 3)
        Me.box_value6.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.box_value6.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.box_value6.Minimum = New Decimal(New Integer() {1000000, 0, 0, -2147483648})
        Me.box_value6.Name = "box_value6"
        Me.box_value6.ReadOnly = True
        Me.box_value6.SelectAllOnFocus = True
        Me.box_value6.Size = New System.Drawing.Size(100, 17)
        Me.box_value6.TabIndex = 14
        Me.box_value6.Text = ""
        Me.box_value6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.box_value6.Unit = ""
        Me.box_value6.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'lbl_unit11
        '
        Me.lbl_unit11.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_unit11.AutoSize = True
        Me.lbl_unit11.BackColor = System.Drawing.Color.Transparent
        Me.lbl_unit11.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_unit11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_unit11.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_unit11.Location = New System.Drawing.Point(547, 234)
        Me.lbl_unit11.Name = "lbl_unit11"
        Me.lbl_unit11.Size = New System.Drawing.Size(117, 22)
        Me.lbl_unit11.TabIndex = 24
        Me.lbl_unit11.Text = ""
        Me.lbl_unit11.TextOriginal = ""
        Me.lbl_unit11.UseCompatibleTextRendering = True
        '
        'lbl_unit13
        '
        Me.lbl_unit13.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_unit13.AutoSize = True
        Me.lbl_unit13.BackColor = System.Drawing.Color.Transparent
        Me.lbl_unit13.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_unit13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_unit13.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_unit13.Location = New System.Drawing.Point(547, 264)
        Me.lbl_unit13.Name = "lbl_unit13"
        Me.lbl_unit13.Size = New System.Drawing.Size(117, 22)
        Me.lbl_unit13.TabIndex = 25
        Me.lbl_unit13.Text = ""
        Me.lbl_unit13.TextOriginal = ""
        Me.lbl_unit13.UseCompatibleTextRendering = True
        '
        'lbl_caption13
        '
        Me.lbl_caption13.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_caption13.AutoSize = True
        Me.lbl_caption13.BackColor = System.Drawing.Color.Transparent
        Me.lbl_caption13.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_caption13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_caption13.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_caption13.Location = New System.Drawing.Point(38, 269)
        Me.lbl_caption13.MinimumSize = New System.Drawing.Size(150, 13)
        Me.lbl_caption13.Name = "lbl_caption13"
        Me.lbl_caption13.Size = New System.Drawing.Size(91, 13)
        Me.lbl_caption13.TabIndex = 26
        Me.lbl_caption13.Text = ""
        Me.lbl_caption13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_caption13.TextOriginal = ""
        Me.lbl_caption13.UseCompatibleTextRendering = True
        '
        'lbl_value13
        '
        Me.lbl_value13.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_value13.AutoSize = True
        Me.lbl_value13.BackColor = System.Drawing.Color.Transparent
        Me.lbl_value13.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_value13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_value13.Location = New System.Drawing.Point(514, 264)
        Me.lbl_value13.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lbl_value13.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.lbl_value13.Name = "lbl_value13"
        Me.lbl_value13.ShowUnit = True
        Me.lbl_value13.Size = New System.Drawing.Size(30, 22)
        Me.lbl_value13.TabIndex = 27
        Me.lbl_value13.Text = ""
        Me.lbl_value13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_value13.UseCompatibleTextRendering = True
        Me.lbl_value13.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'lbl_caption9
        '
        Me.lbl_caption9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_caption9.AutoSize = True
        Me.lbl_caption9.BackColor = System.Drawing.Color.Transparent
        Me.lbl_caption9.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_caption9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_caption9.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_caption9.Location = New System.Drawing.Point(38, 190)
        Me.lbl_caption9.MinimumSize = New System.Drawing.Size(100, 13)
        Me.lbl_caption9.Name = "lbl_caption9"
        Me.lbl_caption9.Size = New System.Drawing.Size(97, 13)
        Me.lbl_caption9.TabIndex = 0
        Me.lbl_caption9.Text = ""
        Me.lbl_caption9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_caption9.TextOriginal = ""
        Me.lbl_caption9.UseCompatibleTextRendering = True
        '
        'lbl_value9
        '
        Me.lbl_value9.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_value9.AutoSize = True
        Me.lbl_value9.BackColor = System.Drawing.Color.Transparent
        Me.lbl_value9.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_value9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_value9.Location = New System.Drawing.Point(514, 185)
        Me.lbl_value9.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lbl_value9.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.lbl_value9.Name = "lbl_value9"
        Me.lbl_value9.ShowUnit = True
        Me.lbl_value9.Size = New System.Drawing.Size(30, 22)
        Me.lbl_value9.TabIndex = 1
        Me.lbl_value9.Text = ""
        Me.lbl_value9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_value9.UseCompatibleTextRendering = True
        Me.lbl_value9.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'lbl_unit9
        '
        Me.lbl_unit9.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_unit9.AutoSize = True
        Me.lbl_unit9.BackColor = System.Drawing.Color.Transparent
        Me.lbl_unit9.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_unit9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_unit9.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_unit9.Location = New System.Drawing.Point(547, 185)
        Me.lbl_unit9.Name = "lbl_unit9"
        Me.lbl_unit9.Size = New System.Drawing.Size(117, 22)
        Me.lbl_unit9.TabIndex = 2
        Me.lbl_unit9.Text = ""
        Me.lbl_unit9.TextOriginal = ""
        Me.lbl_unit9.UseCompatibleTextRendering = True
        '
        'lbl_unit10
        '
        Me.lbl_unit10.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_unit10.AutoSize = True
        Me.lbl_unit10.BackColor = System.Drawing.Color.Transparent
        Me.lbl_unit10.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_unit10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_unit10.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_unit10.Location = New System.Drawing.Point(547, 209)
        Me.lbl_unit10.Name = "lbl_unit10"
        Me.lbl_unit10.Size = New System.Drawing.Size(117, 22)
        Me.lbl_unit10.TabIndex = 2
        Me.lbl_unit10.Text = ""
        Me.lbl_unit10.TextOriginal = ""
        Me.lbl_unit10.UseCompatibleTextRendering = True
        '
        'lbl_value10
        '
        Me.lbl_value10.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_value10.AutoSize = True
        Me.lbl_value10.BackColor = System.Drawing.Color.Transparent
        Me.lbl_value10.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_value10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_value10.Location = New System.Drawing.Point(514, 209)
        Me.lbl_value10.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lbl_value10.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.lbl_value10.Name = "lbl_value10"
        Me.lbl_value10.ShowUnit = True
        Me.lbl_value10.Size = New System.Drawing.Size(30, 22)
        Me.lbl_value10.TabIndex = 3
        Me.lbl_value10.Text = ""
        Me.lbl_value10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_value10.UseCompatibleTextRendering = True
        Me.lbl_value10.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'lbl_caption10
        '
        Me.lbl_caption10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_caption10.AutoSize = True
        Me.lbl_caption10.BackColor = System.Drawing.Color.Transparent
        Me.lbl_caption10.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_caption10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_caption10.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_caption10.Location = New System.Drawing.Point(38, 214)
        Me.lbl_caption10.MinimumSize = New System.Drawing.Size(150, 13)
        Me.lbl_caption10.Name = "lbl_caption10"
        Me.lbl_caption10.Size = New System.Drawing.Size(150, 13)
        Me.lbl_caption10.TabIndex = 0
        Me.lbl_caption10.Text = ""
        Me.lbl_caption10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_caption10.TextOriginal = ""
        Me.lbl_caption10.UseCompatibleTextRendering = True
        '
        'lbl_caption11
        '
        Me.lbl_caption11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_caption11.AutoSize = True
        Me.lbl_caption11.BackColor = System.Drawing.Color.Transparent
        Me.lbl_caption11.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_caption11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_caption11.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_caption11.Location = New System.Drawing.Point(38, 239)
        Me.lbl_caption11.MinimumSize = New System.Drawing.Size(150, 13)
        Me.lbl_caption11.Name = "lbl_caption11"
        Me.lbl_caption11.Size = New System.Drawing.Size(150, 13)
        Me.lbl_caption11.TabIndex = 28
        Me.lbl_caption11.Text = ""
        Me.lbl_caption11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_caption11.TextOriginal = ""
        Me.lbl_caption11.UseCompatibleTextRendering = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 5
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Cursor = System.Windows.Forms.Cursors.Default
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(667, 0)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'btn_preiskalk_delete
        '
        Me.btn_preiskalk_delete.AllowDrop = True
        Me.btn_preiskalk_delete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btn_preiskalk_delete.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.btn_preiskalk_delete.BackgroundImage = CType(resources.GetObject("btn_preiskalk_delete.BackgroundImage"), System.Drawing.Image)
        Me.btn_preiskalk_delete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btn_preiskalk_delete.Enabled = False
        Me.btn_preiskalk_delete.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btn_preiskalk_delete.Location = New System.Drawing.Point(368, 362)
        Me.btn_preiskalk_delete.Name = "btn_preiskalk_delete"
        Me.btn_preiskalk_delete.Size = New System.Drawing.Size(159, 23)
        Me.btn_preiskalk_delete.TabIndex = 6
        Me.btn_preiskalk_delete.Text = ""
        '
        'lbl_value0
        '
        Me.lbl_value0.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lbl_value0.AutoSize = True
        Me.lbl_value0.BackColor = System.Drawing.Color.Transparent
        Me.lbl_value0.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_value0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_value0.Location = New System.Drawing.Point(492, 1)
        Me.lbl_value0.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.lbl_value0.MinimumSize = New System.Drawing.Size(49, 13)
        Me.lbl_value0.Name = "lbl_value0"
        Me.lbl_value0.Size = New System.Drawing.Size(49, 22)
        Me.lbl_value0.TabIndex = 1
        Me.lbl_value0.Text = ""
        Me.lbl_value0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl_value0.UseCompatibleTextRendering = True
        Me.lbl_value0.Value = New Decimal(New Integer() {0, 0, 0, 131072})
        '
        'lbl_unit0
        '
        Me.lbl_unit0.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_unit0.AutoSize = True
        Me.lbl_unit0.BackColor = System.Drawing.Color.Transparent
        Me.lbl_unit0.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_unit0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_unit0.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_unit0.Location = New System.Drawing.Point(547, 6)
        Me.lbl_unit0.MinimumSize = New System.Drawing.Size(30, 13)
        Me.lbl_unit0.Name = "lbl_unit0"
        Me.lbl_unit0.Size = New System.Drawing.Size(30, 13)
        Me.lbl_unit0.TabIndex = 12
        Me.lbl_unit0.Text = ""
        Me.lbl_unit0.TextOriginal = ""
        Me.lbl_unit0.UseCompatibleTextRendering = True
        '
        'lbl_caption0
        '
        Me.lbl_caption0.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lbl_caption0.AutoSize = True
        Me.lbl_caption0.BackColor = System.Drawing.Color.Transparent
        Me.lbl_caption0.Font = New System.Drawing.Font("Verdana", 10.2!)
        Me.lbl_caption0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_caption0.ForeColorOriginal = System.Drawing.SystemColors.ControlText
        Me.lbl_caption0.Location = New System.Drawing.Point(38, 1)
        Me.lbl_caption0.Name = "lbl_caption0"
        Me.lbl_caption0.Size = New System.Drawing.Size(269, 22)
        Me.lbl_caption0.TabIndex = 0
        Me.lbl_caption0.Text = ""
        Me.lbl_caption0.TextOriginal = ""
        Me.lbl_caption0.UseCompatibleTextRendering = True
        '
        'UserPreiskalkulation_PVscout
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.gb_preiskalkulation)
        Me.Name = "UserPreiskalkulation_PVscout"
        Me.Size = New System.Drawing.Size(681, 388)
        Me.Text = ""
        Me.gb_preiskalkulation.ResumeLayout(False)
        Me.gb_preiskalkulation.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gb_preiskalkulation As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents btn_reload As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btn_calculateGewinn As Galnelio.Controls.ButtonLanguage
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lbl_unit1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_value1 As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents lbl_caption1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents box_value11 As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lbl_unit7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_unit6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_unit5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_unit4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_unit3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents box_value7 As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lbl_nr7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents box_value3 As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lbl_nr3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents box_text3 As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lbl_nr4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_nr5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_nr6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents box_text4 As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents box_text5 As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents box_text6 As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents box_text7 As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents box_value4 As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents box_value5 As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents box_value6 As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lbl_unit11 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_unit13 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_caption13 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_value13 As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents lbl_caption9 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_value9 As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents lbl_unit9 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_unit10 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_value10 As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents lbl_caption10 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_caption11 As Galnelio.Controls.LabelLanguage
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btn_preiskalk_delete As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lbl_value0 As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents lbl_unit0 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_caption0 As Galnelio.Controls.LabelLanguage

End Class
End Namespace
