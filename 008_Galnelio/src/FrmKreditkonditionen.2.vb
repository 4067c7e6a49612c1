Partial Public Class FrmKreditkonditionen

    Inherits FrmBase

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmKreditkonditionen))
        Me.RichTextBox1 = New Galnelio.Controls.RichTextBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.ComboBox1 = New Galnelio.Controls.ComboBox()
        Me.LabelLanguage1 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage2 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage3 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage4 = New Galnelio.Controls.LabelLanguage()
        Me.ComboBox2 = New Galnelio.Controls.ComboBox()
        Me.LabelLanguage5 = New Galnelio.Controls.LabelLanguage()
        Me.NumericUpDown1 = New Galnelio.Controls.NumericUpDown()
        Me.LabelLanguage6 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage7 = New Galnelio.Controls.LabelLanguage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.LabelLanguage8 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage9 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage10 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage11 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage12 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage13 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage14 = New Galnelio.Controls.LabelLanguage()
        Me.NumericUpDown2 = New Galnelio.Controls.NumericUpDown()
        Me.ButtonLanguage1 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonLanguage2 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonLanguage3 = New Galnelio.Controls.ButtonLanguage()
        Me.ComboBox3 = New Galnelio.Controls.ComboBox()
        Me.ButtonLanguage4 = New Galnelio.Controls.ButtonLanguage()
        Me.TextBoxMaskedLanguage1 = New Galnelio.Controls.TextBoxMaskedLanguage()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Image = CType(resources.GetObject("buFrmBaseOk.Image"), System.Drawing.Image)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(461, 496)
        Me.buFrmBaseOk.Size = New System.Drawing.Size(96, 20)
        Me.buFrmBaseOk.TabIndex = 25
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.Image = CType(resources.GetObject("buFrmBaseClose.Image"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(563, 496)
        Me.buFrmBaseClose.Size = New System.Drawing.Size(105, 20)
        Me.buFrmBaseClose.TabIndex = 26
        Me.buFrmBaseClose.Text = ""
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Image = CType(resources.GetObject("buFrmBaseApply.Image"), System.Drawing.Image)
        Me.buFrmBaseApply.Location = New System.Drawing.Point(674, 496)
        Me.buFrmBaseApply.Size = New System.Drawing.Size(93, 20)
        Me.buFrmBaseApply.TabIndex = 27
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichTextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.RichTextBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.RichTextBox1.Location = New System.Drawing.Point(205, 175)
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.Size = New System.Drawing.Size(558, 153)
        Me.RichTextBox1.TabIndex = 20
        Me.RichTextBox1.Text = ""
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(8, 148)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 14
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ComboBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.DropDownWidth = 200
        Me.ComboBox1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComboBox1.Items.AddRange(New Object() {"", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""})
        Me.ComboBox1.Location = New System.Drawing.Point(205, 89)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(317, 23)
        Me.ComboBox1.TabIndex = 11
        '
        'LabelLanguage1
        '
        Me.LabelLanguage1.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage1.Location = New System.Drawing.Point(5, 31)
        Me.LabelLanguage1.Name = "LabelLanguage1"
        Me.LabelLanguage1.Size = New System.Drawing.Size(190, 23)
        Me.LabelLanguage1.TabIndex = 6
        Me.LabelLanguage1.Text = ""
        Me.LabelLanguage1.TextKey = ""
        '
        'LabelLanguage2
        '
        Me.LabelLanguage2.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage2.Location = New System.Drawing.Point(411, 60)
        Me.LabelLanguage2.Name = "LabelLanguage2"
        Me.LabelLanguage2.Size = New System.Drawing.Size(120, 23)
        Me.LabelLanguage2.TabIndex = 181
        Me.LabelLanguage2.Text = ""
        Me.LabelLanguage2.TextKey = ""
        '
        'LabelLanguage3
        '
        Me.LabelLanguage3.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage3.Location = New System.Drawing.Point(5, 88)
        Me.LabelLanguage3.Name = "LabelLanguage3"
        Me.LabelLanguage3.Size = New System.Drawing.Size(190, 23)
        Me.LabelLanguage3.TabIndex = 10
        Me.LabelLanguage3.Text = ""
        Me.LabelLanguage3.TextKey = ""
        '
        'LabelLanguage4
        '
        Me.LabelLanguage4.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage4.Location = New System.Drawing.Point(5, 117)
        Me.LabelLanguage4.Name = "LabelLanguage4"
        Me.LabelLanguage4.Size = New System.Drawing.Size(190, 23)
        Me.LabelLanguage4.TabIndex = 12
        Me.LabelLanguage4.Text = ""
        Me.LabelLanguage4.TextKey = ""
        '
        'ComboBox2
        '
        Me.ComboBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ComboBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.DropDownWidth = 200
        Me.ComboBox2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComboBox2.Items.AddRange(New Object() {"", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""})
        Me.ComboBox2.Location = New System.Drawing.Point(205, 118)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(317, 23)
        Me.ComboBox2.TabIndex = 13
        '
        'LabelLanguage5
        '
        Me.LabelLanguage5.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage5.Location = New System.Drawing.Point(29, 143)
        Me.LabelLanguage5.Name = "LabelLanguage5"
        Me.LabelLanguage5.Size = New System.Drawing.Size(170, 23)
        Me.LabelLanguage5.TabIndex = 15
        Me.LabelLanguage5.Text = ""
        Me.LabelLanguage5.TextKey = ""
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NumericUpDown1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NumericUpDown1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown1.DecimalPlaces = 2
        Me.NumericUpDown1.Enabled = False
        Me.NumericUpDown1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NumericUpDown1.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NumericUpDown1.Location = New System.Drawing.Point(205, 146)
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(199, 21)
        Me.NumericUpDown1.TabIndex = 16
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'LabelLanguage6
        '
        Me.LabelLanguage6.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage6.Location = New System.Drawing.Point(412, 145)
        Me.LabelLanguage6.Name = "LabelLanguage6"
        Me.LabelLanguage6.Size = New System.Drawing.Size(91, 23)
        Me.LabelLanguage6.TabIndex = 17
        Me.LabelLanguage6.Text = ""
        Me.LabelLanguage6.TextKey = ""
        '
        'LabelLanguage7
        '
        Me.LabelLanguage7.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage7.Location = New System.Drawing.Point(5, 174)
        Me.LabelLanguage7.Name = "LabelLanguage7"
        Me.LabelLanguage7.Size = New System.Drawing.Size(120, 23)
        Me.LabelLanguage7.TabIndex = 188
        Me.LabelLanguage7.Text = ""
        Me.LabelLanguage7.TextKey = ""
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Location = New System.Drawing.Point(5, 358)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(758, 132)
        Me.Panel1.TabIndex = 21
        '
        'LabelLanguage8
        '
        Me.LabelLanguage8.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage8.Location = New System.Drawing.Point(545, 333)
        Me.LabelLanguage8.Name = "LabelLanguage8"
        Me.LabelLanguage8.Size = New System.Drawing.Size(104, 23)
        Me.LabelLanguage8.TabIndex = 202
        Me.LabelLanguage8.Text = ""
        Me.LabelLanguage8.TextKey = ""
        '
        'LabelLanguage9
        '
        Me.LabelLanguage9.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage9.Location = New System.Drawing.Point(399, 333)
        Me.LabelLanguage9.Name = "LabelLanguage9"
        Me.LabelLanguage9.Size = New System.Drawing.Size(104, 23)
        Me.LabelLanguage9.TabIndex = 199
        Me.LabelLanguage9.Text = ""
        Me.LabelLanguage9.TextKey = ""
        '
        'LabelLanguage10
        '
        Me.LabelLanguage10.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage10.Location = New System.Drawing.Point(257, 332)
        Me.LabelLanguage10.Name = "LabelLanguage10"
        Me.LabelLanguage10.Size = New System.Drawing.Size(144, 23)
        Me.LabelLanguage10.TabIndex = 196
        Me.LabelLanguage10.Text = ""
        Me.LabelLanguage10.TextKey = ""
        '
        'LabelLanguage11
        '
        Me.LabelLanguage11.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage11.Location = New System.Drawing.Point(120, 334)
        Me.LabelLanguage11.Name = "LabelLanguage11"
        Me.LabelLanguage11.Size = New System.Drawing.Size(75, 23)
        Me.LabelLanguage11.TabIndex = 193
        Me.LabelLanguage11.Text = ""
        Me.LabelLanguage11.TextKey = ""
        '
        'LabelLanguage12
        '
        Me.LabelLanguage12.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage12.Location = New System.Drawing.Point(6, 333)
        Me.LabelLanguage12.Name = "LabelLanguage12"
        Me.LabelLanguage12.Size = New System.Drawing.Size(75, 23)
        Me.LabelLanguage12.TabIndex = 191
        Me.LabelLanguage12.Text = ""
        Me.LabelLanguage12.TextKey = ""
        '
        'LabelLanguage13
        '
        Me.LabelLanguage13.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage13.Location = New System.Drawing.Point(6, 305)
        Me.LabelLanguage13.Name = "LabelLanguage13"
        Me.LabelLanguage13.Size = New System.Drawing.Size(120, 23)
        Me.LabelLanguage13.TabIndex = 190
        Me.LabelLanguage13.Text = ""
        Me.LabelLanguage13.TextKey = ""
        '
        'LabelLanguage14
        '
        Me.LabelLanguage14.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelLanguage14.Location = New System.Drawing.Point(5, 60)
        Me.LabelLanguage14.Name = "LabelLanguage14"
        Me.LabelLanguage14.Size = New System.Drawing.Size(190, 23)
        Me.LabelLanguage14.TabIndex = 8
        Me.LabelLanguage14.Text = ""
        Me.LabelLanguage14.TextKey = ""
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NumericUpDown2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NumericUpDown2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown2.DecimalPlaces = 2
        Me.NumericUpDown2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.NumericUpDown2.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.NumericUpDown2.Location = New System.Drawing.Point(205, 61)
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(199, 21)
        Me.NumericUpDown2.TabIndex = 9
        Me.NumericUpDown2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ButtonLanguage1
        '
        Me.ButtonLanguage1.UseVisualStyleBackColor = True
        Me.ButtonLanguage1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonLanguage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(23, Byte), Integer))
        Me.ButtonLanguage1.Image = CType(resources.GetObject("ButtonLanguage1.Image"), System.Drawing.Image)
        Me.ButtonLanguage1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonLanguage1.Location = New System.Drawing.Point(5, 496)
        Me.ButtonLanguage1.Name = "ButtonLanguage1"
        Me.ButtonLanguage1.Size = New System.Drawing.Size(121, 20)
        Me.ButtonLanguage1.TabIndex = 22
        Me.ButtonLanguage1.Text = ""
        Me.ButtonLanguage1.TextKey = Nothing
        '
        'ButtonLanguage2
        '
        Me.ButtonLanguage2.UseVisualStyleBackColor = True
        Me.ButtonLanguage2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonLanguage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(23, Byte), Integer))
        Me.ButtonLanguage2.Image = CType(resources.GetObject("ButtonLanguage2.Image"), System.Drawing.Image)
        Me.ButtonLanguage2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonLanguage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonLanguage2.Location = New System.Drawing.Point(132, 496)
        Me.ButtonLanguage2.Name = "ButtonLanguage2"
        Me.ButtonLanguage2.Size = New System.Drawing.Size(121, 20)
        Me.ButtonLanguage2.TabIndex = 23
        Me.ButtonLanguage2.Text = ""
        Me.ButtonLanguage2.TextKey = Nothing
        '
        'ButtonLanguage3
        '
        Me.ButtonLanguage3.UseVisualStyleBackColor = True
        Me.ButtonLanguage3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.ButtonLanguage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(23, Byte), Integer))
        Me.ButtonLanguage3.Image = CType(resources.GetObject("ButtonLanguage3.Image"), System.Drawing.Image)
        Me.ButtonLanguage3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonLanguage3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonLanguage3.Location = New System.Drawing.Point(260, 496)
        Me.ButtonLanguage3.Name = "ButtonLanguage3"
        Me.ButtonLanguage3.Size = New System.Drawing.Size(121, 20)
        Me.ButtonLanguage3.TabIndex = 24
        Me.ButtonLanguage3.Text = ""
        Me.ButtonLanguage3.TextKey = Nothing
        '
        'ComboBox3
        '
        Me.ComboBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ComboBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.ComboBox3.DropDownWidth = 200
        Me.ComboBox3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ComboBox3.Items.AddRange(New Object() {"", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", ""})
        Me.ComboBox3.Location = New System.Drawing.Point(205, 32)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(317, 23)
        Me.ComboBox3.TabIndex = 7
        '
        'ButtonLanguage4
        '
        Me.ButtonLanguage4.UseVisualStyleBackColor = True
        Me.ButtonLanguage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(209, Byte), Integer), CType(CType(230, Byte), Integer), CType(CType(23, Byte), Integer))
        Me.ButtonLanguage4.Image = CType(resources.GetObject("ButtonLanguage4.Image"), System.Drawing.Image)
        Me.ButtonLanguage4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonLanguage4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonLanguage4.Location = New System.Drawing.Point(501, 146)
        Me.ButtonLanguage4.Name = "ButtonLanguage4"
        Me.ButtonLanguage4.Size = New System.Drawing.Size(21, 23)
        Me.ButtonLanguage4.TabIndex = 18
        Me.ButtonLanguage4.Text = ""
        Me.ButtonLanguage4.TextKey = Nothing
        '
        'TextBoxMaskedLanguage1
        '
        Me.TextBoxMaskedLanguage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBoxMaskedLanguage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBoxMaskedLanguage1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.TextBoxMaskedLanguage1.Cursor = System.Windows.Forms.Cursors.Default
        Me.TextBoxMaskedLanguage1.Location = New System.Drawing.Point(528, 33)
        Me.TextBoxMaskedLanguage1.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextBoxMaskedLanguage1.Multiline = True
        Me.TextBoxMaskedLanguage1.Name = "TextBoxMaskedLanguage1"
        Me.TextBoxMaskedLanguage1.ReadOnly = True
        Me.TextBoxMaskedLanguage1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBoxMaskedLanguage1.Size = New System.Drawing.Size(235, 136)
        Me.TextBoxMaskedLanguage1.TabIndex = 19
        Me.TextBoxMaskedLanguage1.Text = ""
        Me.TextBoxMaskedLanguage1.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextBoxMaskedLanguage1.Visible = False
        '
        'FrmKreditkonditionen
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(777, 526)
        Me.Controls.Add(Me.TextBoxMaskedLanguage1)
        Me.Controls.Add(Me.ButtonLanguage4)
        Me.Controls.Add(Me.LabelLanguage12)
        Me.Controls.Add(Me.LabelLanguage11)
        Me.Controls.Add(Me.LabelLanguage10)
        Me.Controls.Add(Me.LabelLanguage8)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.LabelLanguage9)
        Me.Controls.Add(Me.ButtonLanguage3)
        Me.Controls.Add(Me.ButtonLanguage2)
        Me.Controls.Add(Me.ButtonLanguage1)
        Me.Controls.Add(Me.NumericUpDown2)
        Me.Controls.Add(Me.LabelLanguage14)
        Me.Controls.Add(Me.LabelLanguage13)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.LabelLanguage7)
        Me.Controls.Add(Me.LabelLanguage6)
        Me.Controls.Add(Me.NumericUpDown1)
        Me.Controls.Add(Me.LabelLanguage5)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.LabelLanguage4)
        Me.Controls.Add(Me.LabelLanguage3)
        Me.Controls.Add(Me.LabelLanguage2)
        Me.Controls.Add(Me.LabelLanguage1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.RichTextBox1)
        Me.Name = "FrmKreditkonditionen"
        Me.ShowIcon = True
        Me.ShowInTaskbar = True
        DirectCast(Me, System.Windows.Forms.Form).Text = ""
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.RichTextBox1, 0)
        Me.Controls.SetChildIndex(Me.CheckBox1, 0)
        Me.Controls.SetChildIndex(Me.ComboBox1, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage1, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage2, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage3, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage4, 0)
        Me.Controls.SetChildIndex(Me.ComboBox2, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage5, 0)
        Me.Controls.SetChildIndex(Me.NumericUpDown1, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage6, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage7, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage13, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage14, 0)
        Me.Controls.SetChildIndex(Me.NumericUpDown2, 0)
        Me.Controls.SetChildIndex(Me.ButtonLanguage1, 0)
        Me.Controls.SetChildIndex(Me.ButtonLanguage2, 0)
        Me.Controls.SetChildIndex(Me.ButtonLanguage3, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage9, 0)
        Me.Controls.SetChildIndex(Me.ComboBox3, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage8, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage10, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage11, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage12, 0)
        Me.Controls.SetChildIndex(Me.ButtonLanguage4, 0)
        Me.Controls.SetChildIndex(Me.TextBoxMaskedLanguage1, 0)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
