Partial Class UserGestellsystemCalnoviaAuslastung
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    'Wichtig: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystemCalnoviaAuslastung))
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem(New String() {"", ""}, -1)
        Me.ComboBoxLanguage1 = New Galnelio.Controls.ComboBoxLanguage()
        Me.LabelLanguage1 = New Galnelio.Controls.LabelLanguage()
        Me.Panel1 = New Galnelio.Controls.Panel()
        Me.CheckBoxLanguage1 = New Galnelio.Controls.CheckBoxLanguage()
        Me.PictureBox1 = New Galnelio.Controls.PictureBox()
        Me.ComboBoxLanguage2 = New Galnelio.Controls.ComboBoxLanguage()
        Me.PictureBox2 = New Galnelio.Controls.PictureBox()
        Me.ComboBoxLanguage3 = New Galnelio.Controls.ComboBoxLanguage()
        Me.ComboBox1 = New Galnelio.Controls.ComboBox()
        Me.LabelLanguage2 = New Galnelio.Controls.LabelLanguage()
        Me.LabelDescriptionValueUnitLanguage1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelDescriptionValueUnitLanguage2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelLanguage3 = New Galnelio.Controls.LabelLanguage()
        Me.CheckBoxLanguage2 = New Galnelio.Controls.CheckBoxLanguage()
        Me.LabelLanguage4 = New Galnelio.Controls.LabelLanguage()
        Me.ComboBox2 = New Galnelio.Controls.ComboBox()
        Me.CheckBoxLanguage3 = New Galnelio.Controls.CheckBoxLanguage()
        Me.PictureBox3 = New Galnelio.Controls.PictureBox()
        Me.ComboBox3 = New Galnelio.Controls.ComboBox()
        Me.LabelLanguage5 = New Galnelio.Controls.LabelLanguage()
        Me.ComboBox4 = New Galnelio.Controls.ComboBox()
        Me.LabelLanguage6 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage7 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage8 = New Galnelio.Controls.LabelLanguage()
        Me.PictureBox4 = New Galnelio.Controls.PictureBox()
        Me.UserGestellsystemkonfigurationFixZ1 = New UserGestellsystemkonfigurationFixZ()
        Me.Panel2 = New Galnelio.Controls.Panel()
        Me.LabelLanguage9 = New Galnelio.Controls.LabelLanguage()
        Me.CheckBoxLanguage4 = New Galnelio.Controls.CheckBoxLanguage()
        Me.ComboBoxLanguage4 = New Galnelio.Controls.ComboBoxLanguage()
        Me.LabelLanguage10 = New Galnelio.Controls.LabelLanguage()
        Me.ButtonLanguage1 = New Galnelio.Controls.ButtonLanguage()
        Me.PictureBox5 = New Galnelio.Controls.PictureBox()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ListView3 = New System.Windows.Forms.ListView()
        Me.PictureBox6 = New Galnelio.Controls.PictureBox()
        Me.PictureBox7 = New Galnelio.Controls.PictureBox()
        Me.ComboBoxLanguage5 = New Galnelio.Controls.ComboBoxLanguage()
        Me.LabelLanguage11 = New Galnelio.Controls.LabelLanguage()
        Me.Registerkarten1 = New Galnelio.Controls.Navigation.Registerkarten()
        Me.Panel3 = New Galnelio.Controls.Panel()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboBoxLanguage1
        '
        Me.ComboBoxLanguage1.BackColor = System.Drawing.Color.White
        Me.ComboBoxLanguage1.BackColor = System.Drawing.Color.White
        Me.ComboBoxLanguage1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguage1.DropDownWidth = 200
        Me.ComboBoxLanguage1.Font = New System.Drawing.Font("", 9.0!)
        Me.ComboBoxLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxLanguage1.Location = New System.Drawing.Point(18, 29)
        Me.ComboBoxLanguage1.Name = "ComboBoxLanguage1"
        Me.ComboBoxLanguage1.Size = New System.Drawing.Size(316, 23)
        Me.ComboBoxLanguage1.TabIndex = 1
        '
        'LabelLanguage1
        '
        Me.LabelLanguage1.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage1.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage1.Location = New System.Drawing.Point(18, 3)
        Me.LabelLanguage1.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguage1.Name = "LabelLanguage1"
        Me.LabelLanguage1.Size = New System.Drawing.Size(316, 23)
        Me.LabelLanguage1.TabIndex = 0
        Me.LabelLanguage1.LanguageTag = ""
        Me.LabelLanguage1.Text = ""
        Me.LabelLanguage1.UseCompatibleTextRendering = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.CheckBoxLanguage1)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Controls.Add(Me.ComboBox1)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.ComboBoxLanguage2)
        Me.Panel1.Controls.Add(Me.ComboBoxLanguage3)
        Me.Panel1.Controls.Add(Me.LabelLanguage2)
        Me.Panel1.Controls.Add(Me.LabelDescriptionValueUnitLanguage1)
        Me.Panel1.Controls.Add(Me.LabelDescriptionValueUnitLanguage2)
        Me.Panel1.Controls.Add(Me.LabelLanguage3)
        Me.Panel1.Controls.Add(Me.LabelLanguage1)
        Me.Panel1.Controls.Add(Me.ComboBoxLanguage1)
        Me.Panel1.Controls.Add(Me.CheckBoxLanguage2)
        Me.Panel1.Controls.Add(Me.LabelLanguage4)
        Me.Panel1.Controls.Add(Me.ComboBox2)
        Me.Panel1.Controls.Add(Me.CheckBoxLanguage3)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Controls.Add(Me.ComboBoxLanguage4)
        Me.Panel1.Controls.Add(Me.LabelLanguage5)
        Me.Panel1.Controls.Add(Me.ComboBoxLanguage5)
        Me.Panel1.Controls.Add(Me.LabelLanguage6)
        Me.Panel1.Controls.Add(Me.LabelLanguage7)
        Me.Panel1.Controls.Add(Me.LabelLanguage8)
        Me.Panel1.Controls.Add(Me.PictureBox4)
        Me.Panel1.Controls.Add(Me.UserGestellsystemkonfigurationFixZ1)
        Me.Panel1.Location = New System.Drawing.Point(0, 37)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(653, 326)
        Me.Panel1.TabIndex = 23
        '
        'CheckBoxLanguage1
        '
        Me.CheckBoxLanguage1.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxLanguage1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBoxLanguage1.Enabled = False
        Me.CheckBoxLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBoxLanguage1.Location = New System.Drawing.Point(367, 208)
        Me.CheckBoxLanguage1.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.CheckBoxLanguage1.Name = "CheckBoxLanguage1"
        Me.CheckBoxLanguage1.Size = New System.Drawing.Size(222, 24)
        Me.CheckBoxLanguage1.TabIndex = 57
        Me.CheckBoxLanguage1.LanguageTag = ""
        Me.CheckBoxLanguage1.Text = ""
        Me.CheckBoxLanguage1.UseCompatibleTextRendering = True
        Me.CheckBoxLanguage1.UseVisualStyleBackColor = False
        Me.CheckBoxLanguage1.Visible = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(587, 131)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(55, 55)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox1.TabIndex = 56
        Me.PictureBox1.TabStop = False
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.Color.White
        Me.ComboBox1.BackColor = System.Drawing.Color.White
        Me.ComboBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Font = New System.Drawing.Font("", 9.0!)
        Me.ComboBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBox1.Location = New System.Drawing.Point(215, 131)
        Me.ComboBox1.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(119, 23)
        Me.ComboBox1.TabIndex = 52
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(587, 195)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(55, 55)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox2.TabIndex = 50
        Me.PictureBox2.TabStop = False
        '
        'ComboBoxLanguage2
        '
        Me.ComboBoxLanguage2.BackColor = System.Drawing.Color.White
        Me.ComboBoxLanguage2.BackColor = System.Drawing.Color.White
        Me.ComboBoxLanguage2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguage2.DropDownWidth = 200
        Me.ComboBoxLanguage2.Font = New System.Drawing.Font("", 9.0!)
        Me.ComboBoxLanguage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxLanguage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxLanguage2.Location = New System.Drawing.Point(18, 156)
        Me.ComboBoxLanguage2.Name = "ComboBoxLanguage2"
        Me.ComboBoxLanguage2.Size = New System.Drawing.Size(316, 23)
        Me.ComboBoxLanguage2.Sorted = True
        Me.ComboBoxLanguage2.TabIndex = 53
        '
        'ComboBoxLanguage3
        '
        Me.ComboBoxLanguage3.BackColor = System.Drawing.Color.White
        Me.ComboBoxLanguage3.BackColor = System.Drawing.Color.White
        Me.ComboBoxLanguage3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguage3.DropDownWidth = 200
        Me.ComboBoxLanguage3.Font = New System.Drawing.Font("", 9.0!)
        Me.ComboBoxLanguage3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxLanguage3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxLanguage3.Items.AddRange(New Object() {"", "", "", ""})
        Me.ComboBoxLanguage3.Location = New System.Drawing.Point(18, 208)
        Me.ComboBoxLanguage3.Name = "ComboBoxLanguage3"
        Me.ComboBoxLanguage3.Size = New System.Drawing.Size(316, 23)
        Me.ComboBoxLanguage3.Sorted = True
        Me.ComboBoxLanguage3.TabIndex = 55
        '
        'LabelLanguage2
        '
        Me.LabelLanguage2.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage2.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelLanguage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage2.Location = New System.Drawing.Point(18, 182)
        Me.LabelLanguage2.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguage2.Name = "LabelLanguage2"
        Me.LabelLanguage2.Size = New System.Drawing.Size(316, 23)
        Me.LabelLanguage2.TabIndex = 54
        Me.LabelLanguage2.LanguageTag = ""
        Me.LabelLanguage2.Text = ""
        Me.LabelLanguage2.UseCompatibleTextRendering = True
        '
        'LabelDescriptionValueUnitLanguage1
        '
        Me.LabelDescriptionValueUnitLanguage1.AutoSize = True
        Me.LabelDescriptionValueUnitLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelDescriptionValueUnitLanguage1.Location = New System.Drawing.Point(365, 291)
        Me.LabelDescriptionValueUnitLanguage1.Name = "LabelDescriptionValueUnitLanguage1"
        Me.LabelDescriptionValueUnitLanguage1.Size = New System.Drawing.Size(219, 23)
        Me.LabelDescriptionValueUnitLanguage1.TabIndex = 40
        Me.LabelDescriptionValueUnitLanguage1.Tag = ""
        Me.LabelDescriptionValueUnitLanguage1.TextDescription = ""
        Me.LabelDescriptionValueUnitLanguage1.TextFormat = ""
        Me.LabelDescriptionValueUnitLanguage1.TextUnit = ""
        Me.LabelDescriptionValueUnitLanguage1.TextUnitLanguageTag = ""
        Me.LabelDescriptionValueUnitLanguage1.WidthDescription = 150
        Me.LabelDescriptionValueUnitLanguage1.WidthUnit = 35
        Me.LabelDescriptionValueUnitLanguage1.WidthValue = 30
        '
        'LabelDescriptionValueUnitLanguage2
        '
        Me.LabelDescriptionValueUnitLanguage2.AutoSize = True
        Me.LabelDescriptionValueUnitLanguage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelDescriptionValueUnitLanguage2.Location = New System.Drawing.Point(365, 262)
        Me.LabelDescriptionValueUnitLanguage2.Name = "LabelDescriptionValueUnitLanguage2"
        Me.LabelDescriptionValueUnitLanguage2.Size = New System.Drawing.Size(219, 23)
        Me.LabelDescriptionValueUnitLanguage2.TabIndex = 39
        Me.LabelDescriptionValueUnitLanguage2.Tag = ""
        Me.LabelDescriptionValueUnitLanguage2.TextDescription = ""
        Me.LabelDescriptionValueUnitLanguage2.TextFormat = ""
        Me.LabelDescriptionValueUnitLanguage2.TextUnit = ""
        Me.LabelDescriptionValueUnitLanguage2.TextUnitLanguageTag = ""
        Me.LabelDescriptionValueUnitLanguage2.WidthDescription = 150
        Me.LabelDescriptionValueUnitLanguage2.WidthUnit = 35
        Me.LabelDescriptionValueUnitLanguage2.WidthValue = 30
        '
        'LabelLanguage3
        '
        Me.LabelLanguage3.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage3.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelLanguage3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage3.Location = New System.Drawing.Point(18, 53)
        Me.LabelLanguage3.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguage3.Name = "LabelLanguage3"
        Me.LabelLanguage3.Size = New System.Drawing.Size(316, 23)
        Me.LabelLanguage3.TabIndex = 20
        Me.LabelLanguage3.LanguageTag = ""
        Me.LabelLanguage3.Text = ""
        Me.LabelLanguage3.UseCompatibleTextRendering = True
        '
        'CheckBoxLanguage2
        '
        Me.CheckBoxLanguage2.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxLanguage2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBoxLanguage2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBoxLanguage2.Location = New System.Drawing.Point(18, 103)
        Me.CheckBoxLanguage2.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.CheckBoxLanguage2.Name = "CheckBoxLanguage2"
        Me.CheckBoxLanguage2.Size = New System.Drawing.Size(22, 24)
        Me.CheckBoxLanguage2.TabIndex = 26
        Me.CheckBoxLanguage2.Text = Nothing
        Me.CheckBoxLanguage2.UseCompatibleTextRendering = True
        Me.CheckBoxLanguage2.UseVisualStyleBackColor = False
        '
        'LabelLanguage4
        '
        Me.LabelLanguage4.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage4.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelLanguage4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage4.Location = New System.Drawing.Point(18, 77)
        Me.LabelLanguage4.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguage4.Name = "LabelLanguage4"
        Me.LabelLanguage4.Size = New System.Drawing.Size(316, 23)
        Me.LabelLanguage4.TabIndex = 24
        Me.LabelLanguage4.LanguageTag = ""
        Me.LabelLanguage4.Text = ""
        Me.LabelLanguage4.UseCompatibleTextRendering = True
        '
        'ComboBox2
        '
        Me.ComboBox2.BackColor = System.Drawing.Color.White
        Me.ComboBox2.BackColor = System.Drawing.Color.White
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.DropDownWidth = 200
        Me.ComboBox2.Enabled = False
        Me.ComboBox2.Font = New System.Drawing.Font("", 9.0!)
        Me.ComboBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBox2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBox2.Items.AddRange(New Object() {"", "", "", ""})
        Me.ComboBox2.Location = New System.Drawing.Point(46, 103)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(290, 23)
        Me.ComboBox2.Sorted = True
        Me.ComboBox2.TabIndex = 27
        '
        'CheckBoxLanguage3
        '
        Me.CheckBoxLanguage3.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxLanguage3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBoxLanguage3.Enabled = False
        Me.CheckBoxLanguage3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBoxLanguage3.Location = New System.Drawing.Point(365, 182)
        Me.CheckBoxLanguage3.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.CheckBoxLanguage3.Name = "CheckBoxLanguage3"
        Me.CheckBoxLanguage3.Size = New System.Drawing.Size(222, 24)
        Me.CheckBoxLanguage3.TabIndex = 36
        Me.CheckBoxLanguage3.LanguageTag = ""
        Me.CheckBoxLanguage3.Text = ""
        Me.CheckBoxLanguage3.UseCompatibleTextRendering = True
        Me.CheckBoxLanguage3.UseVisualStyleBackColor = False
        Me.CheckBoxLanguage3.Visible = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(587, 259)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(55, 55)
        Me.PictureBox3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox3.TabIndex = 25
        Me.PictureBox3.TabStop = False
        '
        'ComboBoxLanguage4
        '
        Me.ComboBoxLanguage4.BackColor = System.Drawing.Color.White
        Me.ComboBoxLanguage4.BackColor = System.Drawing.Color.White
        Me.ComboBoxLanguage4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguage4.DropDownWidth = 200
        Me.ComboBoxLanguage4.Font = New System.Drawing.Font("", 9.0!)
        Me.ComboBoxLanguage4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxLanguage4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxLanguage4.Location = New System.Drawing.Point(18, 260)
        Me.ComboBoxLanguage4.Name = "ComboBoxLanguage4"
        Me.ComboBoxLanguage4.Size = New System.Drawing.Size(316, 23)
        Me.ComboBoxLanguage4.Sorted = True
        Me.ComboBoxLanguage4.TabIndex = 38
        '
        'LabelLanguage5
        '
        Me.LabelLanguage5.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage5.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelLanguage5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage5.Location = New System.Drawing.Point(18, 234)
        Me.LabelLanguage5.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguage5.Name = "LabelLanguage5"
        Me.LabelLanguage5.Size = New System.Drawing.Size(316, 23)
        Me.LabelLanguage5.TabIndex = 37
        Me.LabelLanguage5.LanguageTag = ""
        Me.LabelLanguage5.Text = ""
        Me.LabelLanguage5.UseCompatibleTextRendering = True
        '
        'ComboBoxLanguage5
        '
        Me.ComboBoxLanguage5.BackColor = System.Drawing.Color.White
        Me.ComboBoxLanguage5.BackColor = System.Drawing.Color.White
        Me.ComboBoxLanguage5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguage5.DropDownWidth = 200
        Me.ComboBoxLanguage5.Font = New System.Drawing.Font("", 9.0!)
        Me.ComboBoxLanguage5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxLanguage5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxLanguage5.Items.AddRange(New Object() {"", "", "", ""})
        Me.ComboBoxLanguage5.Location = New System.Drawing.Point(365, 233)
        Me.ComboBoxLanguage5.Name = "ComboBoxLanguage5"
        Me.ComboBoxLanguage5.Size = New System.Drawing.Size(216, 23)
        Me.ComboBoxLanguage5.Sorted = True
        Me.ComboBoxLanguage5.TabIndex = 47
        '
        'LabelLanguage6
        '
        Me.LabelLanguage6.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage6.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelLanguage6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage6.Location = New System.Drawing.Point(18, 286)
        Me.LabelLanguage6.Name = "LabelLanguage6"
        Me.LabelLanguage6.Size = New System.Drawing.Size(316, 40)
        Me.LabelLanguage6.TabIndex = 48
        Me.LabelLanguage6.LanguageTag = ""
        Me.LabelLanguage6.Text = ""
        Me.LabelLanguage6.UseCompatibleTextRendering = True
        Me.LabelLanguage6.Visible = False
        '
        'LabelLanguage7
        '
        Me.LabelLanguage7.AutoSize = True
        Me.LabelLanguage7.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage7.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelLanguage7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage7.Location = New System.Drawing.Point(365, 214)
        Me.LabelLanguage7.Name = "LabelLanguage7"
        Me.LabelLanguage7.Size = New System.Drawing.Size(223, 18)
        Me.LabelLanguage7.TabIndex = 45
        Me.LabelLanguage7.LanguageTag = ""
        Me.LabelLanguage7.Text = ""
        Me.LabelLanguage7.UseCompatibleTextRendering = True
        '
        'LabelLanguage8
        '
        Me.LabelLanguage8.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage8.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelLanguage8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage8.Location = New System.Drawing.Point(18, 131)
        Me.LabelLanguage8.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguage8.Name = "LabelLanguage8"
        Me.LabelLanguage8.Size = New System.Drawing.Size(316, 23)
        Me.LabelLanguage8.TabIndex = 51
        Me.LabelLanguage8.LanguageTag = ""
        Me.LabelLanguage8.Text = ""
        Me.LabelLanguage8.UseCompatibleTextRendering = True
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
        'UserGestellsystemkonfigurationFixZ1
        '
        Me.UserGestellsystemkonfigurationFixZ1.AutoSize = True
        Me.UserGestellsystemkonfigurationFixZ1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserGestellsystemkonfigurationFixZ1.Dachneigung = 0.0R
        Me.UserGestellsystemkonfigurationFixZ1.FixZParameter = Nothing
        Me.UserGestellsystemkonfigurationFixZ1.GewaehltesSystem = PVscout.Gestellsystem.Calnovia.FixZParameter.System.FixZ7
        Me.UserGestellsystemkonfigurationFixZ1.Location = New System.Drawing.Point(365, 0)
        Me.UserGestellsystemkonfigurationFixZ1.Modulbreite = 0.0R
        Me.UserGestellsystemkonfigurationFixZ1.Name = "UserGestellsystemkonfigurationFixZ1"
        Me.UserGestellsystemkonfigurationFixZ1.Size = New System.Drawing.Size(280, 240)
        Me.UserGestellsystemkonfigurationFixZ1.Sparrenabstand = 0.0R
        Me.UserGestellsystemkonfigurationFixZ1.TabIndex = 1
        Me.UserGestellsystemkonfigurationFixZ1.TabStop = False
        Me.UserGestellsystemkonfigurationFixZ1.Tag = Nothing
        Me.UserGestellsystemkonfigurationFixZ1.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.Controls.Add(Me.LabelLanguage9)
        Me.Panel2.Controls.Add(Me.CheckBoxLanguage4)
        Me.Panel2.Controls.Add(Me.ComboBox3)
        Me.Panel2.Controls.Add(Me.LabelLanguage10)
        Me.Panel2.Controls.Add(Me.ButtonLanguage1)
        Me.Panel2.Controls.Add(Me.PictureBox5)
        Me.Panel2.Controls.Add(Me.ListView1)
        Me.Panel2.Controls.Add(Me.ListView2)
        Me.Panel2.Controls.Add(Me.ListView3)
        Me.Panel2.Controls.Add(Me.PictureBox6)
        Me.Panel2.Controls.Add(Me.PictureBox7)
        Me.Panel2.Controls.Add(Me.ComboBox4)
        Me.Panel2.Controls.Add(Me.LabelLanguage11)
        Me.Panel2.Location = New System.Drawing.Point(0, 37)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(653, 326)
        Me.Panel2.TabIndex = 50
        '
        'LabelLanguage9
        '
        Me.LabelLanguage9.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage9.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelLanguage9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage9.Location = New System.Drawing.Point(345, 33)
        Me.LabelLanguage9.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguage9.Name = "LabelLanguage9"
        Me.LabelLanguage9.Size = New System.Drawing.Size(239, 31)
        Me.LabelLanguage9.TabIndex = 63
        Me.LabelLanguage9.LanguageTag = ""
        Me.LabelLanguage9.Text = ""
        Me.LabelLanguage9.UseCompatibleTextRendering = True
        '
        'CheckBoxLanguage4
        '
        Me.CheckBoxLanguage4.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxLanguage4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBoxLanguage4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CheckBoxLanguage4.Location = New System.Drawing.Point(188, 32)
        Me.CheckBoxLanguage4.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.CheckBoxLanguage4.Name = "CheckBoxLanguage4"
        Me.CheckBoxLanguage4.Size = New System.Drawing.Size(153, 24)
        Me.CheckBoxLanguage4.TabIndex = 62
        Me.CheckBoxLanguage4.LanguageTag = ""
        Me.CheckBoxLanguage4.Text = ""
        Me.CheckBoxLanguage4.UseCompatibleTextRendering = True
        Me.CheckBoxLanguage4.UseVisualStyleBackColor = False
        Me.CheckBoxLanguage4.Visible = False
        '
        'ComboBox3
        '
        Me.ComboBox3.BackColor = System.Drawing.Color.White
        Me.ComboBox3.BackColor = System.Drawing.Color.White
        Me.ComboBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.Font = New System.Drawing.Font("", 9.0!)
        Me.ComboBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBox3.Location = New System.Drawing.Point(473, 3)
        Me.ComboBox3.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(111, 23)
        Me.ComboBox3.TabIndex = 61
        '
        'LabelLanguage10
        '
        Me.LabelLanguage10.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage10.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelLanguage10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage10.Location = New System.Drawing.Point(296, 4)
        Me.LabelLanguage10.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguage10.Name = "LabelLanguage10"
        Me.LabelLanguage10.Size = New System.Drawing.Size(185, 23)
        Me.LabelLanguage10.TabIndex = 60
        Me.LabelLanguage10.LanguageTag = ""
        Me.LabelLanguage10.Text = ""
        Me.LabelLanguage10.UseCompatibleTextRendering = True
        '
        'ButtonLanguage1
        '
        Me.ButtonLanguage1.AutoSize = True
        Me.ButtonLanguage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ButtonLanguage1.BackgroundImage = CType(resources.GetObject("ButtonLanguage1.BackgroundImage"), System.Drawing.Image)
        Me.ButtonLanguage1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonLanguage1.Flat = False
        Me.ButtonLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonLanguage1.Location = New System.Drawing.Point(9, 33)
        Me.ButtonLanguage1.Name = "ButtonLanguage1"
        Me.ButtonLanguage1.NormalImage = Nothing
        Me.ButtonLanguage1.OverImage = Nothing
        Me.ButtonLanguage1.PressedImage = Nothing
        Me.ButtonLanguage1.Size = New System.Drawing.Size(172, 23)
        Me.ButtonLanguage1.TabIndex = 59
        Me.ButtonLanguage1.Tag = ""
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = CType(resources.GetObject("PictureBox5.Image"), System.Drawing.Image)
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
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(590, 67)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(55, 55)
        Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox6.TabIndex = 51
        Me.PictureBox6.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = CType(resources.GetObject("PictureBox7.Image"), System.Drawing.Image)
        Me.PictureBox7.Location = New System.Drawing.Point(590, 211)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(55, 55)
        Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBox7.TabIndex = 50
        Me.PictureBox7.TabStop = False
        '
        'ComboBox4
        '
        Me.ComboBox4.BackColor = System.Drawing.Color.White
        Me.ComboBox4.BackColor = System.Drawing.Color.White
        Me.ComboBox4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.Font = New System.Drawing.Font("", 9.0!)
        Me.ComboBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBox4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBox4.Location = New System.Drawing.Point(183, 4)
        Me.ComboBox4.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(111, 23)
        Me.ComboBox4.TabIndex = 31
        '
        'LabelLanguage11
        '
        Me.LabelLanguage11.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage11.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelLanguage11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LabelLanguage11.Location = New System.Drawing.Point(9, 6)
        Me.LabelLanguage11.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguage11.Name = "LabelLanguage11"
        Me.LabelLanguage11.Size = New System.Drawing.Size(185, 23)
        Me.LabelLanguage11.TabIndex = 30
        Me.LabelLanguage11.LanguageTag = ""
        Me.LabelLanguage11.Text = ""
        Me.LabelLanguage11.UseCompatibleTextRendering = True
        '
        'Registerkarten1
        '
        Me.Registerkarten1.AutoSize = True
        Me.Registerkarten1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Registerkarten1.Location = New System.Drawing.Point(0, 0)
        Me.Registerkarten1.MinimumSize = New System.Drawing.Size(300, 30)
        Me.Registerkarten1.Name = "Registerkarten1"
        Me.Registerkarten1.SelectedRegisterkarte = Nothing
        Me.Registerkarten1.Size = New System.Drawing.Size(653, 37)
        Me.Registerkarten1.TabIndex = 26
        Me.Registerkarten1.Tabs = Nothing
        Me.Registerkarten1.TextColor = System.Drawing.Color.Empty
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.Controls.Add(Me.Registerkarten1)
        Me.Panel3.Controls.Add(Me.Panel1)
        Me.Panel3.Controls.Add(Me.Panel2)
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(653, 365)
        Me.Panel3.TabIndex = 51
        '
        'UserGestellsystemCalnoviaAuslastung
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.Panel3)
        Me.Name = "UserGestellsystemCalnoviaAuslastung"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.Tag = ""
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
