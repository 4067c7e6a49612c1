Namespace elmenia.GUI
    Partial Class UserGestellsystemAuslastung
        Inherits Galnelio.UserControl
        Implements Galnelio.IUserGestellsystemTyp

        'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
        'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
        'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
        Private Sub InitializeComponent()
            Dim ComponentResourceManager As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystemAuslastung))
            Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", ""}, -1)
            Me.comboGestellsystemTyp = New Galnelio.Controls.ComboBoxLanguage()
            Me.LabelLanguage1 = New Galnelio.Controls.LabelLanguage()
            Me.PanelInhalt = New Galnelio.Controls.Panel()
            Me.PictureBox1 = New Galnelio.Controls.PictureBox()
            Me.cbSchieneUnten = New Galnelio.Controls.ComboBoxLanguage()
            Me.PictureBox2 = New Galnelio.Controls.PictureBox()
            Me.cbSchieneOben = New Galnelio.Controls.ComboBoxLanguage()
            Me.ComboBox1 = New Galnelio.Controls.ComboBox()
            Me.LabelLanguage2 = New Galnelio.Controls.LabelLanguage()
            Me.LabelDescriptionValueUnitLanguage1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
            Me.LabelDescriptionValueUnitLanguage2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
            Me.LabelLanguage3 = New Galnelio.Controls.LabelLanguage()
            Me.CheckBoxLanguage1 = New Galnelio.Controls.CheckBoxLanguage()
            Me.LabelLanguage4 = New Galnelio.Controls.LabelLanguage()
            Me.ComboBox2 = New Galnelio.Controls.ComboBox()
            Me.PictureBox3 = New Galnelio.Controls.PictureBox()
            Me.ComboBox3 = New Galnelio.Controls.ComboBox()
            Me.LabelLanguage5 = New Galnelio.Controls.LabelLanguage()
            Me.LabelLanguage6 = New Galnelio.Controls.LabelLanguage()
            Me.LabelLanguage7 = New Galnelio.Controls.LabelLanguage()
            Me.PictureBox4 = New Galnelio.Controls.PictureBox()
            Me.CTRL_BelegungsplanMitSparrenAnzeige = New Galnelio.Controls.Panel()
            Me.LabelLanguage8 = New Galnelio.Controls.LabelLanguage()
            Me.ComboBoxLanguage4 = New Galnelio.Controls.ComboBoxLanguage()
            Me.LabelLanguage9 = New Galnelio.Controls.LabelLanguage()
            Me.ButtonLanguage1 = New Galnelio.Controls.ButtonLanguage()
            Me.PictureBox5 = New Galnelio.Controls.PictureBox()
            Me.ListView1 = New System.Windows.Forms.ListView()
            Me.ListView2 = New System.Windows.Forms.ListView()
            Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
            Me.ListView3 = New System.Windows.Forms.ListView()
            Me.PictureBox6 = New Galnelio.Controls.PictureBox()
            Me.PictureBox7 = New Galnelio.Controls.PictureBox()
            Me.ComboBoxLanguage5 = New Galnelio.Controls.ComboBoxLanguage()
            Me.LabelLanguage10 = New Galnelio.Controls.LabelLanguage()
            Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten()
            Me.CTRL_Auslastung = New Galnelio.Controls.Panel()
            Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
            Me.CTRL_BelegungsplanMitSparrenAnzeige.SuspendLayout()
            CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.CTRL_Auslastung.SuspendLayout()
            CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.PanelInhalt.SuspendLayout()
            Me.SuspendLayout()
            '
            'comboGestellsystemTyp
            '
            Me.comboGestellsystemTyp.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.comboGestellsystemTyp.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.comboGestellsystemTyp.DropDownWidth = 200
            Me.comboGestellsystemTyp.Font = New System.Drawing.Font("", 9.0!)
            Me.comboGestellsystemTyp.ForeColor = System.Drawing.Color.White
            Me.comboGestellsystemTyp.ForeColor = System.Drawing.Color.White
            Me.comboGestellsystemTyp.Location = New System.Drawing.Point(18, 29)
            Me.comboGestellsystemTyp.Name = "comboGestellsystemTyp"
            Me.comboGestellsystemTyp.Size = New System.Drawing.Size(316, 22)
            Me.comboGestellsystemTyp.TabIndex = 1
            '
            'LabelLanguage1
            '
            Me.LabelLanguage1.BackColor = System.Drawing.Color.Transparent
            Me.LabelLanguage1.Font = New System.Drawing.Font("", 9.0!)
            Me.LabelLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage1.Location = New System.Drawing.Point(18, 3)
            Me.LabelLanguage1.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
            Me.LabelLanguage1.Name = "LabelLanguage1"
            Me.LabelLanguage1.Size = New System.Drawing.Size(316, 23)
            Me.LabelLanguage1.TabIndex = 0
            Me.LabelLanguage1.Tag = ""
            Me.LabelLanguage1.Text = ""
            Me.LabelLanguage1.UseCompatibleTextRendering = True
            '
            'CTRL_BelegungsplanMitSparrenAnzeige
            '
            Me.CTRL_BelegungsplanMitSparrenAnzeige.BackColor = System.Drawing.Color.Transparent
            Me.CTRL_BelegungsplanMitSparrenAnzeige.BackColor = System.Drawing.Color.Transparent
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.PictureBox1)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.ComboBox1)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.PictureBox2)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.cbSchieneUnten)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.cbSchieneOben)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.LabelLanguage2)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.LabelDescriptionValueUnitLanguage1)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.LabelDescriptionValueUnitLanguage2)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.LabelLanguage3)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.LabelLanguage1)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.comboGestellsystemTyp)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.CheckBoxLanguage1)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.LabelLanguage4)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.ComboBoxLanguage4)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.PictureBox3)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.ComboBoxLanguage5)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.LabelLanguage5)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.LabelLanguage6)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.LabelLanguage7)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Controls.Add(Me.PictureBox4)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Location = New System.Drawing.Point(0, 37)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Name = "279116"
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Text = "279116"
            Me.CTRL_BelegungsplanMitSparrenAnzeige.Size = New System.Drawing.Size(653, 326)
            Me.CTRL_BelegungsplanMitSparrenAnzeige.TabIndex = 23
            '
            'PictureBox1
            '
            Me.PictureBox1.Image = CType(ComponentResourceManager.GetObject("PictureBox1.Image"), System.Drawing.Image)
            Me.PictureBox1.Location = New System.Drawing.Point(587, 131)
            Me.PictureBox1.Name = "PictureBox1"
            Me.PictureBox1.Size = New System.Drawing.Size(55, 55)
            Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
            Me.PictureBox1.TabIndex = 56
            Me.PictureBox1.TabStop = False
            '
            'ComboBox1
            '
            Me.ComboBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.ComboBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.ComboBox1.Cursor = System.Windows.Forms.Cursors.Hand
            Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.ComboBox1.Font = New System.Drawing.Font("", 9.0!)
            Me.ComboBox1.ForeColor = System.Drawing.Color.White
            Me.ComboBox1.ForeColor = System.Drawing.Color.White
            Me.ComboBox1.Location = New System.Drawing.Point(215, 131)
            Me.ComboBox1.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
            Me.ComboBox1.Name = "ComboBox1"
            Me.ComboBox1.Size = New System.Drawing.Size(119, 22)
            Me.ComboBox1.TabIndex = 52
            '
            'PictureBox2
            '
            Me.PictureBox2.Image = CType(ComponentResourceManager.GetObject("PictureBox2.Image"), System.Drawing.Image)
            Me.PictureBox2.Location = New System.Drawing.Point(587, 195)
            Me.PictureBox2.Name = "PictureBox2"
            Me.PictureBox2.Size = New System.Drawing.Size(55, 55)
            Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
            Me.PictureBox2.TabIndex = 50
            Me.PictureBox2.TabStop = False
            '
            'cbSchieneUnten
            '
            Me.cbSchieneUnten.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.cbSchieneUnten.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.cbSchieneUnten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cbSchieneUnten.DropDownWidth = 200
            Me.cbSchieneUnten.Font = New System.Drawing.Font("", 9.0!)
            Me.cbSchieneUnten.ForeColor = System.Drawing.Color.White
            Me.cbSchieneUnten.ForeColor = System.Drawing.Color.White
            Me.cbSchieneUnten.Location = New System.Drawing.Point(18, 156)
            Me.cbSchieneUnten.Name = "cbSchieneUnten"
            Me.cbSchieneUnten.Size = New System.Drawing.Size(316, 22)
            Me.cbSchieneUnten.Sorted = True
            Me.cbSchieneUnten.TabIndex = 53
            '
            'cbSchieneOben
            '
            Me.cbSchieneOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.cbSchieneOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.cbSchieneOben.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.cbSchieneOben.DropDownWidth = 200
            Me.cbSchieneOben.Font = New System.Drawing.Font("", 9.0!)
            Me.cbSchieneOben.ForeColor = System.Drawing.Color.White
            Me.cbSchieneOben.ForeColor = System.Drawing.Color.White
            Me.cbSchieneOben.Items.AddRange(New Object() {"", "", "", ""})
            Me.cbSchieneOben.Location = New System.Drawing.Point(18, 208)
            Me.cbSchieneOben.Name = "cbSchieneOben"
            Me.cbSchieneOben.Size = New System.Drawing.Size(316, 22)
            Me.cbSchieneOben.Sorted = True
            Me.cbSchieneOben.TabIndex = 55
            '
            'LabelLanguage2
            '
            Me.LabelLanguage2.BackColor = System.Drawing.Color.Transparent
            Me.LabelLanguage2.Font = New System.Drawing.Font("", 9.0!)
            Me.LabelLanguage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage2.Location = New System.Drawing.Point(18, 182)
            Me.LabelLanguage2.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
            Me.LabelLanguage2.Name = "LabelLanguage2"
            Me.LabelLanguage2.Size = New System.Drawing.Size(316, 23)
            Me.LabelLanguage2.TabIndex = 54
            Me.LabelLanguage2.Tag = ""
            Me.LabelLanguage2.Text = ""
            Me.LabelLanguage2.UseCompatibleTextRendering = True
            '
            'LabelDescriptionValueUnitLanguage1
            '
            Me.LabelDescriptionValueUnitLanguage1.AutoSize = True
            Me.LabelDescriptionValueUnitLanguage1.Font = New System.Drawing.Font("", 9.0!)
            Me.LabelDescriptionValueUnitLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelDescriptionValueUnitLanguage1.Location = New System.Drawing.Point(365, 291)
            Me.LabelDescriptionValueUnitLanguage1.Name = "LabelDescriptionValueUnitLanguage1"
            Me.LabelDescriptionValueUnitLanguage1.Size = New System.Drawing.Size(219, 23)
            Me.LabelDescriptionValueUnitLanguage1.TabIndex = 40
            Me.LabelDescriptionValueUnitLanguage1.Text = ""
            Me.LabelDescriptionValueUnitLanguage1.DescriptionKey = ""
            Me.LabelDescriptionValueUnitLanguage1.ValueFormat = ""
            Me.LabelDescriptionValueUnitLanguage1.UnitKey = ""
            Me.LabelDescriptionValueUnitLanguage1.UnitText = ""
            Me.LabelDescriptionValueUnitLanguage1.DescriptionWidth = 150
            Me.LabelDescriptionValueUnitLanguage1.UnitWidth = 35
            Me.LabelDescriptionValueUnitLanguage1.ValueWidth = 30
            '
            'LabelDescriptionValueUnitLanguage2
            '
            Me.LabelDescriptionValueUnitLanguage2.AutoSize = True
            Me.LabelDescriptionValueUnitLanguage2.Font = New System.Drawing.Font("", 9.0!)
            Me.LabelDescriptionValueUnitLanguage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelDescriptionValueUnitLanguage2.Location = New System.Drawing.Point(365, 262)
            Me.LabelDescriptionValueUnitLanguage2.Name = "LabelDescriptionValueUnitLanguage2"
            Me.LabelDescriptionValueUnitLanguage2.Size = New System.Drawing.Size(219, 23)
            Me.LabelDescriptionValueUnitLanguage2.TabIndex = 39
            Me.LabelDescriptionValueUnitLanguage2.Text = ""
            Me.LabelDescriptionValueUnitLanguage2.DescriptionKey = ""
            Me.LabelDescriptionValueUnitLanguage2.ValueFormat = ""
            Me.LabelDescriptionValueUnitLanguage2.UnitKey = ""
            Me.LabelDescriptionValueUnitLanguage2.UnitText = ""
            Me.LabelDescriptionValueUnitLanguage2.DescriptionWidth = 150
            Me.LabelDescriptionValueUnitLanguage2.UnitWidth = 35
            Me.LabelDescriptionValueUnitLanguage2.ValueWidth = 30
            '
            'LabelLanguage3
            '
            Me.LabelLanguage3.BackColor = System.Drawing.Color.Transparent
            Me.LabelLanguage3.Font = New System.Drawing.Font("", 9.0!)
            Me.LabelLanguage3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage3.Location = New System.Drawing.Point(18, 53)
            Me.LabelLanguage3.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
            Me.LabelLanguage3.Name = "LabelLanguage3"
            Me.LabelLanguage3.Size = New System.Drawing.Size(316, 23)
            Me.LabelLanguage3.TabIndex = 20
            Me.LabelLanguage3.Tag = ""
            Me.LabelLanguage3.Text = ""
            Me.LabelLanguage3.UseCompatibleTextRendering = True
            '
            'CheckBoxLanguage1
            '
            Me.CheckBoxLanguage1.BackColor = System.Drawing.Color.Transparent
            Me.CheckBoxLanguage1.Cursor = System.Windows.Forms.Cursors.Hand
            Me.CheckBoxLanguage1.Font = New System.Drawing.Font("", 9.0!)
            Me.CheckBoxLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.CheckBoxLanguage1.Location = New System.Drawing.Point(18, 103)
            Me.CheckBoxLanguage1.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
            Me.CheckBoxLanguage1.Name = "CheckBoxLanguage1"
            Me.CheckBoxLanguage1.Size = New System.Drawing.Size(22, 24)
            Me.CheckBoxLanguage1.TabIndex = 26
            Me.CheckBoxLanguage1.TextKey = Nothing
            Me.CheckBoxLanguage1.UseVisualStyleBackColor = True
            Me.CheckBoxLanguage1.WordWrap = False
            '
            'LabelLanguage4
            '
            Me.LabelLanguage4.BackColor = System.Drawing.Color.Transparent
            Me.LabelLanguage4.Font = New System.Drawing.Font("", 9.0!)
            Me.LabelLanguage4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage4.Location = New System.Drawing.Point(18, 77)
            Me.LabelLanguage4.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
            Me.LabelLanguage4.Name = "LabelLanguage4"
            Me.LabelLanguage4.Size = New System.Drawing.Size(316, 23)
            Me.LabelLanguage4.TabIndex = 24
            Me.LabelLanguage4.Tag = ""
            Me.LabelLanguage4.Text = ""
            Me.LabelLanguage4.UseCompatibleTextRendering = True
            '
            'ComboBoxLanguage4
            '
            Me.ComboBoxLanguage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.ComboBoxLanguage4.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.ComboBoxLanguage4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.ComboBoxLanguage4.DropDownWidth = 200
            Me.ComboBoxLanguage4.Enabled = False
            Me.ComboBoxLanguage4.Font = New System.Drawing.Font("", 9.0!)
            Me.ComboBoxLanguage4.ForeColor = System.Drawing.Color.White
            Me.ComboBoxLanguage4.ForeColor = System.Drawing.Color.White
            Me.ComboBoxLanguage4.Items.AddRange(New Object() {"", "", "", ""})
            Me.ComboBoxLanguage4.Location = New System.Drawing.Point(46, 103)
            Me.ComboBoxLanguage4.Name = "ComboBoxLanguage4"
            Me.ComboBoxLanguage4.Size = New System.Drawing.Size(290, 22)
            Me.ComboBoxLanguage4.Sorted = True
            Me.ComboBoxLanguage4.TabIndex = 27
            '
            'PictureBox3
            '
            Me.PictureBox3.Image = CType(ComponentResourceManager.GetObject("PictureBox3.Image"), System.Drawing.Image)
            Me.PictureBox3.Location = New System.Drawing.Point(587, 259)
            Me.PictureBox3.Name = "PictureBox3"
            Me.PictureBox3.Size = New System.Drawing.Size(55, 55)
            Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
            Me.PictureBox3.TabIndex = 25
            Me.PictureBox3.TabStop = False
            '
            'ComboBoxLanguage5
            '
            Me.ComboBoxLanguage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.ComboBoxLanguage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.ComboBoxLanguage5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.ComboBoxLanguage5.DropDownWidth = 200
            Me.ComboBoxLanguage5.Font = New System.Drawing.Font("", 9.0!)
            Me.ComboBoxLanguage5.ForeColor = System.Drawing.Color.White
            Me.ComboBoxLanguage5.ForeColor = System.Drawing.Color.White
            Me.ComboBoxLanguage5.Location = New System.Drawing.Point(18, 260)
            Me.ComboBoxLanguage5.Name = "ComboBoxLanguage5"
            Me.ComboBoxLanguage5.Size = New System.Drawing.Size(316, 22)
            Me.ComboBoxLanguage5.Sorted = True
            Me.ComboBoxLanguage5.TabIndex = 38
            '
            'LabelLanguage5
            '
            Me.LabelLanguage5.BackColor = System.Drawing.Color.Transparent
            Me.LabelLanguage5.Font = New System.Drawing.Font("", 9.0!)
            Me.LabelLanguage5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage5.Location = New System.Drawing.Point(18, 234)
            Me.LabelLanguage5.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
            Me.LabelLanguage5.Name = "LabelLanguage5"
            Me.LabelLanguage5.Size = New System.Drawing.Size(316, 23)
            Me.LabelLanguage5.TabIndex = 37
            Me.LabelLanguage5.Tag = ""
            Me.LabelLanguage5.Text = ""
            Me.LabelLanguage5.UseCompatibleTextRendering = True
            '
            'LabelLanguage6
            '
            Me.LabelLanguage6.BackColor = System.Drawing.Color.Transparent
            Me.LabelLanguage6.Font = New System.Drawing.Font("", 9.0!)
            Me.LabelLanguage6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage6.Location = New System.Drawing.Point(18, 286)
            Me.LabelLanguage6.Name = "LabelLanguage6"
            Me.LabelLanguage6.Size = New System.Drawing.Size(316, 40)
            Me.LabelLanguage6.TabIndex = 48
            Me.LabelLanguage6.Tag = ""
            Me.LabelLanguage6.Text = ""
            Me.LabelLanguage6.UseCompatibleTextRendering = True
            Me.LabelLanguage6.UseMnemonic = False
            '
            'LabelLanguage7
            '
            Me.LabelLanguage7.BackColor = System.Drawing.Color.Transparent
            Me.LabelLanguage7.Font = New System.Drawing.Font("", 9.0!)
            Me.LabelLanguage7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage7.Location = New System.Drawing.Point(18, 131)
            Me.LabelLanguage7.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
            Me.LabelLanguage7.Name = "LabelLanguage7"
            Me.LabelLanguage7.Size = New System.Drawing.Size(316, 23)
            Me.LabelLanguage7.TabIndex = 51
            Me.LabelLanguage7.Tag = ""
            Me.LabelLanguage7.Text = ""
            Me.LabelLanguage7.UseCompatibleTextRendering = True
            '
            'PictureBox4
            '
            Me.PictureBox4.Location = New System.Drawing.Point(365, 0)
            Me.PictureBox4.Name = "PictureBox4"
            Me.PictureBox4.Size = New System.Drawing.Size(285, 123)
            Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
            Me.PictureBox4.TabIndex = 1
            Me.PictureBox4.TabStop = False
            '
            'CTRL_Auslastung
            '
            Me.CTRL_Auslastung.BackColor = System.Drawing.Color.Transparent
            Me.CTRL_Auslastung.BackColor = System.Drawing.Color.Transparent
            Me.CTRL_Auslastung.Controls.Add(Me.LabelLanguage8)
            Me.CTRL_Auslastung.Controls.Add(Me.ComboBox2)
            Me.CTRL_Auslastung.Controls.Add(Me.LabelLanguage9)
            Me.CTRL_Auslastung.Controls.Add(Me.ButtonLanguage1)
            Me.CTRL_Auslastung.Controls.Add(Me.PictureBox5)
            Me.CTRL_Auslastung.Controls.Add(Me.ListView1)
            Me.CTRL_Auslastung.Controls.Add(Me.ListView2)
            Me.CTRL_Auslastung.Controls.Add(Me.ListView3)
            Me.CTRL_Auslastung.Controls.Add(Me.PictureBox6)
            Me.CTRL_Auslastung.Controls.Add(Me.PictureBox7)
            Me.CTRL_Auslastung.Controls.Add(Me.ComboBox3)
            Me.CTRL_Auslastung.Controls.Add(Me.LabelLanguage10)
            Me.CTRL_Auslastung.Location = New System.Drawing.Point(0, 37)
            Me.CTRL_Auslastung.Name = "280190"
            Me.CTRL_Auslastung.Text = "280190"
            Me.CTRL_Auslastung.Size = New System.Drawing.Size(653, 326)
            Me.CTRL_Auslastung.TabIndex = 50
            '
            'LabelLanguage8
            '
            Me.LabelLanguage8.BackColor = System.Drawing.Color.Transparent
            Me.LabelLanguage8.Font = New System.Drawing.Font("", 9.0!)
            Me.LabelLanguage8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage8.Location = New System.Drawing.Point(345, 33)
            Me.LabelLanguage8.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
            Me.LabelLanguage8.Name = "LabelLanguage8"
            Me.LabelLanguage8.Size = New System.Drawing.Size(239, 31)
            Me.LabelLanguage8.TabIndex = 63
            Me.LabelLanguage8.Tag = ""
            Me.LabelLanguage8.Text = ""
            Me.LabelLanguage8.UseCompatibleTextRendering = True
            '
            'ComboBox2
            '
            Me.ComboBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.ComboBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.ComboBox2.Cursor = System.Windows.Forms.Cursors.Hand
            Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.ComboBox2.Font = New System.Drawing.Font("", 9.0!)
            Me.ComboBox2.ForeColor = System.Drawing.Color.White
            Me.ComboBox2.ForeColor = System.Drawing.Color.White
            Me.ComboBox2.Location = New System.Drawing.Point(473, 3)
            Me.ComboBox2.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
            Me.ComboBox2.Name = "ComboBox2"
            Me.ComboBox2.Size = New System.Drawing.Size(111, 22)
            Me.ComboBox2.TabIndex = 61
            '
            'LabelLanguage9
            '
            Me.LabelLanguage9.BackColor = System.Drawing.Color.Transparent
            Me.LabelLanguage9.Font = New System.Drawing.Font("", 9.0!)
            Me.LabelLanguage9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage9.Location = New System.Drawing.Point(296, 4)
            Me.LabelLanguage9.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
            Me.LabelLanguage9.Name = "LabelLanguage9"
            Me.LabelLanguage9.Size = New System.Drawing.Size(185, 23)
            Me.LabelLanguage9.TabIndex = 60
            Me.LabelLanguage9.Tag = ""
            Me.LabelLanguage9.Text = ""
            Me.LabelLanguage9.UseCompatibleTextRendering = True
            '
            'ButtonLanguage1
            '
            Me.ButtonLanguage1.AutoSize = True
            Me.ButtonLanguage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.ButtonLanguage1.BackgroundImage = CType(ComponentResourceManager.GetObject("ButtonLanguage1.BackgroundImage"), System.Drawing.Image)
            Me.ButtonLanguage1.Cursor = System.Windows.Forms.Cursors.Hand
            Me.ButtonLanguage1.Enabled = False
            Me.ButtonLanguage1.ForeColor = System.Drawing.Color.White
            Me.ButtonLanguage1.Location = New System.Drawing.Point(9, 33)
            Me.ButtonLanguage1.Name = "ButtonLanguage1"
            Me.ButtonLanguage1.NormalImage = Nothing
            Me.ButtonLanguage1.PressedImage = Nothing
            Me.ButtonLanguage1.SelectedImage = Nothing
            Me.ButtonLanguage1.Size = New System.Drawing.Size(172, 23)
            Me.ButtonLanguage1.TabIndex = 59
            Me.ButtonLanguage1.Text = ""
            '
            'PictureBox5
            '
            Me.PictureBox5.Image = CType(ComponentResourceManager.GetObject("PictureBox5.Image"), System.Drawing.Image)
            Me.PictureBox5.Location = New System.Drawing.Point(590, 270)
            Me.PictureBox5.Name = "PictureBox5"
            Me.PictureBox5.Size = New System.Drawing.Size(55, 55)
            Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
            Me.PictureBox5.TabIndex = 58
            Me.PictureBox5.TabStop = False
            '
            'ListView1
            '
            Me.ListView1.CheckBoxes = True
            Me.ListView1.FullRowSelect = True
            Me.ListView1.Location = New System.Drawing.Point(299, 217)
            Me.ListView1.MultiSelect = False
            Me.ListView1.Name = "ListView1"
            Me.ListView1.Size = New System.Drawing.Size(285, 104)
            Me.ListView1.TabIndex = 57
            Me.ListView1.UseCompatibleStateImageBehavior = False
            Me.ListView1.View = System.Windows.Forms.View.Details
            '
            'ListView2
            '
            Me.ListView2.CheckBoxes = True
            Me.ListView2.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
            Me.ListView2.FullRowSelect = True
            ListViewItem1.StateImageIndex = 0
            Me.ListView2.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1})
            Me.ListView2.Location = New System.Drawing.Point(9, 217)
            Me.ListView2.MultiSelect = False
            Me.ListView2.Name = "ListView2"
            Me.ListView2.Size = New System.Drawing.Size(285, 104)
            Me.ListView2.TabIndex = 54
            Me.ListView2.UseCompatibleStateImageBehavior = False
            Me.ListView2.View = System.Windows.Forms.View.Details
            '
            'ListView3
            '
            Me.ListView3.CheckBoxes = True
            Me.ListView3.FullRowSelect = True
            Me.ListView3.Location = New System.Drawing.Point(9, 67)
            Me.ListView3.MultiSelect = False
            Me.ListView3.Name = "ListView3"
            Me.ListView3.Size = New System.Drawing.Size(575, 144)
            Me.ListView3.TabIndex = 53
            Me.ListView3.UseCompatibleStateImageBehavior = False
            Me.ListView3.View = System.Windows.Forms.View.Details
            '
            'PictureBox6
            '
            Me.PictureBox6.Image = CType(ComponentResourceManager.GetObject("PictureBox6.Image"), System.Drawing.Image)
            Me.PictureBox6.Location = New System.Drawing.Point(590, 67)
            Me.PictureBox6.Name = "PictureBox6"
            Me.PictureBox6.Size = New System.Drawing.Size(55, 55)
            Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
            Me.PictureBox6.TabIndex = 51
            Me.PictureBox6.TabStop = False
            '
            'PictureBox7
            '
            Me.PictureBox7.Image = CType(ComponentResourceManager.GetObject("PictureBox7.Image"), System.Drawing.Image)
            Me.PictureBox7.Location = New System.Drawing.Point(590, 211)
            Me.PictureBox7.Name = "PictureBox7"
            Me.PictureBox7.Size = New System.Drawing.Size(55, 55)
            Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
            Me.PictureBox7.TabIndex = 50
            Me.PictureBox7.TabStop = False
            '
            'ComboBox3
            '
            Me.ComboBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.ComboBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
            Me.ComboBox3.Cursor = System.Windows.Forms.Cursors.Hand
            Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Me.ComboBox3.Font = New System.Drawing.Font("", 9.0!)
            Me.ComboBox3.ForeColor = System.Drawing.Color.White
            Me.ComboBox3.ForeColor = System.Drawing.Color.White
            Me.ComboBox3.Location = New System.Drawing.Point(183, 4)
            Me.ComboBox3.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
            Me.ComboBox3.Name = "ComboBox3"
            Me.ComboBox3.Size = New System.Drawing.Size(111, 22)
            Me.ComboBox3.TabIndex = 31
            '
            'LabelLanguage10
            '
            Me.LabelLanguage10.BackColor = System.Drawing.Color.Transparent
            Me.LabelLanguage10.Font = New System.Drawing.Font("", 9.0!)
            Me.LabelLanguage10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
            Me.LabelLanguage10.Location = New System.Drawing.Point(9, 6)
            Me.LabelLanguage10.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
            Me.LabelLanguage10.Name = "LabelLanguage10"
            Me.LabelLanguage10.Size = New System.Drawing.Size(185, 23)
            Me.LabelLanguage10.TabIndex = 30
            Me.LabelLanguage10.Tag = ""
            Me.LabelLanguage10.Text = ""
            Me.LabelLanguage10.UseCompatibleTextRendering = True
            '
            'userRegisterkarten
            '
            Me.userRegisterkarten.AutoSize = True
            Me.userRegisterkarten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.userRegisterkarten.Location = New System.Drawing.Point(0, 0)
            Me.userRegisterkarten.MinimumSize = New System.Drawing.Size(300, 30)
            Me.userRegisterkarten.Name = "userRegisterkarten"
            Me.userRegisterkarten.SelectedItem = Nothing
            Me.userRegisterkarten.Size = New System.Drawing.Size(653, 37)
            Me.userRegisterkarten.TabIndex = 26
            Me.userRegisterkarten.Tabs = Nothing
            Me.userRegisterkarten.TextColor = System.Drawing.Color.Empty
            '
            'PanelInhalt
            '
            Me.PanelInhalt.BackColor = System.Drawing.Color.Transparent
            Me.PanelInhalt.BackColor = System.Drawing.Color.Transparent
            Me.PanelInhalt.Controls.Add(Me.CTRL_Auslastung)
            Me.PanelInhalt.Controls.Add(Me.CTRL_BelegungsplanMitSparrenAnzeige)
            Me.PanelInhalt.Controls.Add(Me.userRegisterkarten)
            Me.PanelInhalt.Location = New System.Drawing.Point(0, 0)
            Me.PanelInhalt.Name = "PanelInhalt"
            Me.PanelInhalt.Size = New System.Drawing.Size(653, 365)
            Me.PanelInhalt.TabIndex = 51
            '
            'UserGestellsystemAuslastung
            '
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
            Me.Controls.Add(Me.PanelInhalt)
            Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
            Me.Name = "UserGestellsystemAuslastung"
            Me.Size = New System.Drawing.Size(653, 365)
            Me.Text = ""
            Me.CTRL_BelegungsplanMitSparrenAnzeige.ResumeLayout(False)
            CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
            Me.CTRL_Auslastung.ResumeLayout(False)
            CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
            Me.PanelInhalt.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub
    End Class
End Namespace
