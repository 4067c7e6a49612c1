Namespace Zenlalio.GUI
Partial Class UserGestellsystem
	Inherits Galnelio.UserControl
	Implements Galnelio.IUserGestellsystemTyp

	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystem))
		Me.GroupBoxLanguage1 = New Galnelio.Controls.GroupBoxLanguage()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.LabelLanguage1 = New Galnelio.Controls.LabelLanguage()
		Me.LabelLanguage2 = New Galnelio.Controls.LabelLanguage()
		Me.PictureBox2 = New System.Windows.Forms.PictureBox()
		Me.LabelLanguage3 = New Galnelio.Controls.LabelLanguage()
		Me.ComboBoxLanguage1 = New Galnelio.Controls.ComboBoxLanguage()
		Me.Panel1 = New System.Windows.Forms.Panel()
		Me.ComboBox1 = New Galnelio.Controls.ComboBox()
		Me.PictureBox3 = New System.Windows.Forms.PictureBox()
		Me.LabelLanguage4 = New Galnelio.Controls.LabelLanguage()
		Me.ComboBox2 = New Galnelio.Controls.ComboBox()
		Me.LabelLanguage5 = New Galnelio.Controls.LabelLanguage()
		Me.ComboBox3 = New Galnelio.Controls.ComboBox()
		Me.TextboxDescValueUnitConverterLanguage1 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
		Me.LabelLanguage6 = New Galnelio.Controls.LabelLanguage()
		Me.LabelLanguage7 = New Galnelio.Controls.LabelLanguage()
		Me.LabelLanguage8 = New Galnelio.Controls.LabelLanguage()
		Me.Panel2 = New System.Windows.Forms.Panel()
		Me.PictureBox4 = New System.Windows.Forms.PictureBox()
		Me.PictureBox5 = New System.Windows.Forms.PictureBox()
		Me.PictureBox6 = New System.Windows.Forms.PictureBox()
		Me.PictureBox7 = New System.Windows.Forms.PictureBox()
		Me.ComboBox4 = New Galnelio.Controls.ComboBox()
		Me.LabelLanguage9 = New Galnelio.Controls.LabelLanguage()
		Me.ComboBox5 = New Galnelio.Controls.ComboBox()
		Me.LabelLanguage10 = New Galnelio.Controls.LabelLanguage()
		Me.ComboBox6 = New Galnelio.Controls.ComboBox()
		Me.LabelLanguage11 = New Galnelio.Controls.LabelLanguage()
		Me.ComboBox7 = New Galnelio.Controls.ComboBox()
		Me.LabelLanguage12 = New Galnelio.Controls.LabelLanguage()
		Me.ComboBoxLanguage2 = New Galnelio.Controls.ComboBoxLanguage()
		Me.LabelLanguage13 = New Galnelio.Controls.LabelLanguage()
		Me.ComboBox8 = New Galnelio.Controls.ComboBox()
		Me.LabelLanguage14 = New Galnelio.Controls.LabelLanguage()
		Me.GroupBoxLanguage1.SuspendLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel1.SuspendLayout()
		CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.Panel2.SuspendLayout()
		CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'GroupBoxLanguage1
		'
		Me.GroupBoxLanguage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
		Me.GroupBoxLanguage1.Controls.Add(Me.Panel1)
		Me.GroupBoxLanguage1.Controls.Add(Me.Panel2)
		Me.GroupBoxLanguage1.Controls.Add(Me.PictureBox1)
		Me.GroupBoxLanguage1.Controls.Add(Me.LabelLanguage1)
		Me.GroupBoxLanguage1.Controls.Add(Me.LabelLanguage2)
		Me.GroupBoxLanguage1.Controls.Add(Me.PictureBox2)
		Me.GroupBoxLanguage1.Controls.Add(Me.LabelLanguage3)
		Me.GroupBoxLanguage1.Controls.Add(Me.ComboBox1)
		Me.GroupBoxLanguage1.DoubleBuffered = True
		Me.GroupBoxLanguage1.Location = New System.Drawing.Point(0, 0)
		Me.GroupBoxLanguage1.Margin = New System.Windows.Forms.Padding(0)
		Me.GroupBoxLanguage1.Name = "GroupBoxLanguage1"
		Me.GroupBoxLanguage1.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
		Me.GroupBoxLanguage1.Size = New System.Drawing.Size(653, 365)
		Me.GroupBoxLanguage1.TabIndex = 0
		Me.GroupBoxLanguage1.Text = "GroupBoxLanguage1"
		Me.GroupBoxLanguage1.TextDeutsch = "Montage Gestell System Designer"
		'
		'PictureBox1
		'
		Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.PictureBox1.Location = New System.Drawing.Point(437, 15)
		Me.PictureBox1.Margin = New System.Windows.Forms.Padding(3, 3, 18, 3)
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.Size = New System.Drawing.Size(80, 80)
		Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.PictureBox1.TabIndex = 89
		Me.PictureBox1.TabStop = False
		'
		'LabelLanguage1
		'
		Me.LabelLanguage1.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage1.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage1.Location = New System.Drawing.Point(23, 69)
		Me.LabelLanguage1.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage1.Name = "LabelLanguage1"
		Me.LabelLanguage1.Size = New System.Drawing.Size(167, 23)
		Me.LabelLanguage1.TabIndex = 85
		Me.LabelLanguage1.Text = "Neigung"
		Me.LabelLanguage1.TextDeutsch = "Neigung"
		Me.LabelLanguage1.UseCompatibleTextRendering = True
		'
		'LabelLanguage2
		'
		Me.LabelLanguage2.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage2.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage2.Location = New System.Drawing.Point(269, 57)
		Me.LabelLanguage2.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage2.Name = "LabelLanguage2"
		Me.LabelLanguage2.Size = New System.Drawing.Size(165, 50)
		Me.LabelLanguage2.TabIndex = 83
		Me.LabelLanguage2.Text = "Bestellnummer"
		Me.LabelLanguage2.TextDeutsch = "Bestellnummer"
		Me.LabelLanguage2.UseCompatibleTextRendering = True
		'
		'PictureBox2
		'
		Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
		Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
		Me.PictureBox2.Location = New System.Drawing.Point(555, 15)
		Me.PictureBox2.Margin = New System.Windows.Forms.Padding(3, 3, 18, 3)
		Me.PictureBox2.Name = "PictureBox2"
		Me.PictureBox2.Size = New System.Drawing.Size(80, 91)
		Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.PictureBox2.TabIndex = 84
		Me.PictureBox2.TabStop = False
		'
		'LabelLanguage3
		'
		Me.LabelLanguage3.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage3.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage3.Location = New System.Drawing.Point(23, 33)
		Me.LabelLanguage3.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage3.Name = "LabelLanguage3"
		Me.LabelLanguage3.Size = New System.Drawing.Size(238, 23)
		Me.LabelLanguage3.TabIndex = 81
		Me.LabelLanguage3.Text = "Montage Gestell"
		Me.LabelLanguage3.TextDeutsch = "Montage Gestell"
		Me.LabelLanguage3.UseCompatibleTextRendering = True
		'
		'ComboBox1
		'
		Me.ComboBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox1.DropDownWidth = 200
		Me.ComboBox1.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.ComboBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox1.Location = New System.Drawing.Point(268, 33)
		Me.ComboBox1.Name = "ComboBox1"
		Me.ComboBox1.Size = New System.Drawing.Size(165, 23)
		Me.ComboBox1.TabIndex = 82
		'
		'Panel1
		'
		Me.Panel1.Controls.Add(Me.ComboBox8)
		Me.Panel1.Controls.Add(Me.LabelLanguage14)
		Me.Panel1.Controls.Add(Me.ComboBox2)
		Me.Panel1.Controls.Add(Me.PictureBox3)
		Me.Panel1.Controls.Add(Me.LabelLanguage4)
		Me.Panel1.Controls.Add(Me.ComboBox3)
		Me.Panel1.Controls.Add(Me.LabelLanguage5)
		Me.Panel1.Controls.Add(Me.ComboBox4)
		Me.Panel1.Controls.Add(Me.TextboxDescValueUnitConverterLanguage1)
		Me.Panel1.Controls.Add(Me.LabelLanguage6)
		Me.Panel1.Controls.Add(Me.LabelLanguage7)
		Me.Panel1.Controls.Add(Me.LabelLanguage8)
		Me.Panel1.Location = New System.Drawing.Point(23, 110)
		Me.Panel1.Name = "Panel1"
		Me.Panel1.Size = New System.Drawing.Size(612, 255)
		Me.Panel1.TabIndex = 64
		'
		'ComboBox2
		'
		Me.ComboBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox2.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox2.Cursor = System.Windows.Forms.Cursors.Hand
		Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox2.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.ComboBox2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox2.Location = New System.Drawing.Point(246, 118)
		Me.ComboBox2.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
		Me.ComboBox2.Name = "ComboBox2"
		Me.ComboBox2.Size = New System.Drawing.Size(165, 23)
		Me.ComboBox2.TabIndex = 84
		'
		'PictureBox3
		'
		Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.PictureBox3.Location = New System.Drawing.Point(414, 81)
		Me.PictureBox3.Margin = New System.Windows.Forms.Padding(3, 3, 18, 3)
		Me.PictureBox3.Name = "PictureBox3"
		Me.PictureBox3.Size = New System.Drawing.Size(198, 174)
		Me.PictureBox3.TabIndex = 77
		Me.PictureBox3.TabStop = False
		'
		'LabelLanguage4
		'
		Me.LabelLanguage4.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage4.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage4.Location = New System.Drawing.Point(0, 118)
		Me.LabelLanguage4.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage4.Name = "LabelLanguage4"
		Me.LabelLanguage4.Size = New System.Drawing.Size(225, 23)
		Me.LabelLanguage4.TabIndex = 83
		Me.LabelLanguage4.Text = "Vertikale Befestigungspunkte bei einzeiliger Montage (in Reihe) (in mm)"
		Me.LabelLanguage4.TextDeutsch = "Vertikale Befestigungspunkte bei einzeiliger Montage (in Reihe) (in mm)"
		Me.LabelLanguage4.UseCompatibleTextRendering = True
		'
		'ComboBox3
		'
		Me.ComboBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox3.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox3.Cursor = System.Windows.Forms.Cursors.Hand
		Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox3.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.ComboBox3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox3.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox3.Location = New System.Drawing.Point(245, 1)
		Me.ComboBox3.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
		Me.ComboBox3.Name = "ComboBox3"
		Me.ComboBox3.Size = New System.Drawing.Size(165, 23)
		Me.ComboBox3.TabIndex = 82
		'
		'LabelLanguage5
		'
		Me.LabelLanguage5.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage5.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage5.Location = New System.Drawing.Point(0, 1)
		Me.LabelLanguage5.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage5.Name = "LabelLanguage5"
		Me.LabelLanguage5.Size = New System.Drawing.Size(225, 23)
		Me.LabelLanguage5.TabIndex = 81
		Me.LabelLanguage5.Text = "Neue Anstellwinkel"
		Me.LabelLanguage5.TextDeutsch = "Neue Anstellwinkel"
		Me.LabelLanguage5.UseCompatibleTextRendering = True
		'
		'ComboBox4
		'
		Me.ComboBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox4.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox4.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.ComboBox4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox4.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox4.FormattingEnabled = True
		Me.ComboBox4.Location = New System.Drawing.Point(427, 52)
		Me.ComboBox4.Name = "ComboBox4"
		Me.ComboBox4.Size = New System.Drawing.Size(182, 23)
		Me.ComboBox4.Sorted = True
		Me.ComboBox4.TabIndex = 86
		'
		'TextboxDescValueUnitConverterLanguage1
		'
		Me.TextboxDescValueUnitConverterLanguage1.AbstandZeile = 23
		Me.TextboxDescValueUnitConverterLanguage1.AllowNegative = True
		Me.TextboxDescValueUnitConverterLanguage1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
		Me.TextboxDescValueUnitConverterLanguage1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
		Me.TextboxDescValueUnitConverterLanguage1.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.TextboxDescValueUnitConverterLanguage1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.TextboxDescValueUnitConverterLanguage1.Location = New System.Drawing.Point(0, 34)
		Me.TextboxDescValueUnitConverterLanguage1.Name = "TextboxDescValueUnitConverterLanguage1"
		Me.TextboxDescValueUnitConverterLanguage1.NurZahlen = True
		Me.TextboxDescValueUnitConverterLanguage1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
		Me.TextboxDescValueUnitConverterLanguage1.SelectOnEnter = True
		Me.TextboxDescValueUnitConverterLanguage1.Size = New System.Drawing.Size(405, 23)
		Me.TextboxDescValueUnitConverterLanguage1.TabIndex = 78
		Me.TextboxDescValueUnitConverterLanguage1.Text = "TextboxDescValueUnitConverterLanguage1"
		Me.TextboxDescValueUnitConverterLanguage1.TextDeutsch = "TextboxDescValueUnitConverterLanguage1"
		Me.TextboxDescValueUnitConverterLanguage1.TextEinheit = "mm"
		Me.TextboxDescValueUnitConverterLanguage1.TextWert = "0"
		Me.TextboxDescValueUnitConverterLanguage1.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
		Me.TextboxDescValueUnitConverterLanguage1.MaskEingabeerwartet = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
		Me.TextboxDescValueUnitConverterLanguage1.WidthDescription = 315
		Me.TextboxDescValueUnitConverterLanguage1.WidthUnit = 20
		Me.TextboxDescValueUnitConverterLanguage1.WidthValue = 60
		'
		'LabelLanguage6
		'
		Me.LabelLanguage6.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage6.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage6.Location = New System.Drawing.Point(427, 23)
		Me.LabelLanguage6.Name = "LabelLanguage6"
		Me.LabelLanguage6.Size = New System.Drawing.Size(182, 23)
		Me.LabelLanguage6.TabIndex = 87
		Me.LabelLanguage6.Text = "Angle"
		Me.LabelLanguage6.TextDeutsch = "Angle"
		Me.LabelLanguage6.UseCompatibleTextRendering = True
		'
		'LabelLanguage7
		'
		Me.LabelLanguage7.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage7.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage7.Location = New System.Drawing.Point(0, 184)
		Me.LabelLanguage7.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage7.Name = "LabelLanguage7"
		Me.LabelLanguage7.Size = New System.Drawing.Size(411, 71)
		Me.LabelLanguage7.TabIndex = 75
		Me.LabelLanguage7.Text = "Teileplan des Systems exportieren"
		Me.LabelLanguage7.TextAlign = System.Drawing.ContentAlignment.TopLeft
		Me.LabelLanguage7.TextDeutsch = "Teileplan des Systems exportieren"
		Me.LabelLanguage7.UseCompatibleTextRendering = True
		'
		'LabelLanguage8
		'
		Me.LabelLanguage8.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage8.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage8.Location = New System.Drawing.Point(0, 151)
		Me.LabelLanguage8.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage8.Name = "LabelLanguage8"
		Me.LabelLanguage8.Size = New System.Drawing.Size(270, 23)
		Me.LabelLanguage8.TabIndex = 74
		Me.LabelLanguage8.Text = "Vertikale Befestigungspunkte bei mehrzeiliger Montage (in Reihe) (in mm)"
		Me.LabelLanguage8.TextDeutsch = "Vertikale Befestigungspunkte bei mehrzeiliger Montage (in Reihe) (in mm)"
		Me.LabelLanguage8.UseCompatibleTextRendering = True
		'
		'Panel2
		'
		Me.Panel2.Controls.Add(Me.PictureBox4)
		Me.Panel2.Controls.Add(Me.PictureBox5)
		Me.Panel2.Controls.Add(Me.PictureBox6)
		Me.Panel2.Controls.Add(Me.PictureBox7)
		Me.Panel2.Controls.Add(Me.ComboBox5)
		Me.Panel2.Controls.Add(Me.LabelLanguage9)
		Me.Panel2.Controls.Add(Me.ComboBox6)
		Me.Panel2.Controls.Add(Me.LabelLanguage10)
		Me.Panel2.Controls.Add(Me.ComboBoxLanguage1)
		Me.Panel2.Controls.Add(Me.LabelLanguage11)
		Me.Panel2.Controls.Add(Me.ComboBoxLanguage2)
		Me.Panel2.Controls.Add(Me.LabelLanguage12)
		Me.Panel2.Controls.Add(Me.ComboBox7)
		Me.Panel2.Controls.Add(Me.LabelLanguage13)
		Me.Panel2.Location = New System.Drawing.Point(23, 110)
		Me.Panel2.Name = "Panel2"
		Me.Panel2.Size = New System.Drawing.Size(612, 255)
		Me.Panel2.TabIndex = 64
		'
		'PictureBox4
		'
		Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.PictureBox4.Location = New System.Drawing.Point(415, 200)
		Me.PictureBox4.Margin = New System.Windows.Forms.Padding(3, 3, 18, 3)
		Me.PictureBox4.Name = "PictureBox4"
		Me.PictureBox4.Size = New System.Drawing.Size(50, 50)
		Me.PictureBox4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.PictureBox4.TabIndex = 88
		Me.PictureBox4.TabStop = False
		'
		'PictureBox5
		'
		Me.PictureBox5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.PictureBox5.Location = New System.Drawing.Point(415, 100)
		Me.PictureBox5.Margin = New System.Windows.Forms.Padding(3, 3, 18, 3)
		Me.PictureBox5.Name = "PictureBox5"
		Me.PictureBox5.Size = New System.Drawing.Size(50, 50)
		Me.PictureBox5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.PictureBox5.TabIndex = 87
		Me.PictureBox5.TabStop = False
		'
		'PictureBox6
		'
		Me.PictureBox6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.PictureBox6.Location = New System.Drawing.Point(415, 50)
		Me.PictureBox6.Margin = New System.Windows.Forms.Padding(3, 3, 18, 3)
		Me.PictureBox6.Name = "PictureBox6"
		Me.PictureBox6.Size = New System.Drawing.Size(50, 50)
		Me.PictureBox6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.PictureBox6.TabIndex = 86
		Me.PictureBox6.TabStop = False
		'
		'PictureBox7
		'
		Me.PictureBox7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.PictureBox7.Location = New System.Drawing.Point(415, 0)
		Me.PictureBox7.Margin = New System.Windows.Forms.Padding(3, 3, 18, 3)
		Me.PictureBox7.Name = "PictureBox7"
		Me.PictureBox7.Size = New System.Drawing.Size(50, 50)
		Me.PictureBox7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.PictureBox7.TabIndex = 85
		Me.PictureBox7.TabStop = False
		'
		'ComboBox5
		'
		Me.ComboBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox5.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox5.DropDownWidth = 200
		Me.ComboBox5.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.ComboBox5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox5.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox5.Location = New System.Drawing.Point(245, 165)
		Me.ComboBox5.Name = "ComboBox5"
		Me.ComboBox5.Size = New System.Drawing.Size(165, 23)
		Me.ComboBox5.Sorted = True
		Me.ComboBox5.TabIndex = 19
		'
		'LabelLanguage9
		'
		Me.LabelLanguage9.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage9.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage9.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage9.Location = New System.Drawing.Point(0, 165)
		Me.LabelLanguage9.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage9.Name = "LabelLanguage9"
		Me.LabelLanguage9.Size = New System.Drawing.Size(239, 23)
		Me.LabelLanguage9.TabIndex = 18
		Me.LabelLanguage9.Text = "LabelLanguage9"
		Me.LabelLanguage9.TextDeutsch = "LabelLanguage9"
		Me.LabelLanguage9.UseCompatibleTextRendering = True
		'
		'ComboBox6
		'
		Me.ComboBox6.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox6.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox6.DropDownWidth = 200
		Me.ComboBox6.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.ComboBox6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox6.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox6.Location = New System.Drawing.Point(245, 215)
		Me.ComboBox6.Name = "ComboBox6"
		Me.ComboBox6.Size = New System.Drawing.Size(165, 23)
		Me.ComboBox6.Sorted = True
		Me.ComboBox6.TabIndex = 17
		'
		'LabelLanguage10
		'
		Me.LabelLanguage10.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage10.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage10.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage10.Location = New System.Drawing.Point(0, 215)
		Me.LabelLanguage10.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage10.Name = "LabelLanguage10"
		Me.LabelLanguage10.Size = New System.Drawing.Size(239, 23)
		Me.LabelLanguage10.TabIndex = 16
		Me.LabelLanguage10.Text = "LabelLanguage10"
		Me.LabelLanguage10.TextDeutsch = "LabelLanguage10"
		Me.LabelLanguage10.UseCompatibleTextRendering = True
		'
		'ComboBoxLanguage1
		'
		Me.ComboBoxLanguage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBoxLanguage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBoxLanguage1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxLanguage1.DropDownWidth = 200
		Me.ComboBoxLanguage1.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.ComboBoxLanguage1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBoxLanguage1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBoxLanguage1.Items.AddRange(New Object() {"Green", "Red", "Blue", "White"})
		Me.ComboBoxLanguage1.Location = New System.Drawing.Point(245, 115)
		Me.ComboBoxLanguage1.Name = "ComboBoxLanguage1"
		Me.ComboBoxLanguage1.Size = New System.Drawing.Size(165, 23)
		Me.ComboBoxLanguage1.Sorted = True
		Me.ComboBoxLanguage1.TabIndex = 15
		'
		'LabelLanguage11
		'
		Me.LabelLanguage11.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage11.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage11.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage11.Location = New System.Drawing.Point(0, 115)
		Me.LabelLanguage11.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage11.Name = "LabelLanguage11"
		Me.LabelLanguage11.Size = New System.Drawing.Size(239, 23)
		Me.LabelLanguage11.TabIndex = 14
		Me.LabelLanguage11.Text = "LabelLanguage11"
		Me.LabelLanguage11.TextDeutsch = "LabelLanguage11"
		Me.LabelLanguage11.UseCompatibleTextRendering = True
		'
		'ComboBoxLanguage2
		'
		Me.ComboBoxLanguage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBoxLanguage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBoxLanguage2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBoxLanguage2.DropDownWidth = 200
		Me.ComboBoxLanguage2.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.ComboBoxLanguage2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBoxLanguage2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBoxLanguage2.Items.AddRange(New Object() {"Green", "Red", "Blue", "White"})
		Me.ComboBoxLanguage2.Location = New System.Drawing.Point(245, 65)
		Me.ComboBoxLanguage2.Name = "ComboBoxLanguage2"
		Me.ComboBoxLanguage2.Size = New System.Drawing.Size(165, 23)
		Me.ComboBoxLanguage2.Sorted = True
		Me.ComboBoxLanguage2.TabIndex = 13
		'
		'LabelLanguage12
		'
		Me.LabelLanguage12.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage12.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage12.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage12.Location = New System.Drawing.Point(0, 65)
		Me.LabelLanguage12.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage12.Name = "LabelLanguage12"
		Me.LabelLanguage12.Size = New System.Drawing.Size(239, 23)
		Me.LabelLanguage12.TabIndex = 12
		Me.LabelLanguage12.Text = "LabelLanguage12"
		Me.LabelLanguage12.TextDeutsch = "LabelLanguage12"
		Me.LabelLanguage12.UseCompatibleTextRendering = True
		'
		'ComboBox7
		'
		Me.ComboBox7.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox7.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox7.DropDownWidth = 400
		Me.ComboBox7.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.ComboBox7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox7.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox7.Location = New System.Drawing.Point(245, 15)
		Me.ComboBox7.Name = "ComboBox7"
		Me.ComboBox7.Size = New System.Drawing.Size(165, 23)
		Me.ComboBox7.Sorted = True
		Me.ComboBox7.TabIndex = 9
		'
		'LabelLanguage13
		'
		Me.LabelLanguage13.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage13.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage13.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage13.Location = New System.Drawing.Point(0, 15)
		Me.LabelLanguage13.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage13.Name = "LabelLanguage13"
		Me.LabelLanguage13.Size = New System.Drawing.Size(239, 23)
		Me.LabelLanguage13.TabIndex = 8
		Me.LabelLanguage13.Text = "Schrauben"
		Me.LabelLanguage13.TextDeutsch = "Schrauben"
		Me.LabelLanguage13.UseCompatibleTextRendering = True
		'
		'ComboBox8
		'
		Me.ComboBox8.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox8.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.ComboBox8.Cursor = System.Windows.Forms.Cursors.Hand
		Me.ComboBox8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.ComboBox8.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.ComboBox8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox8.ForeColor = System.Drawing.SystemColors.ControlText
		Me.ComboBox8.Location = New System.Drawing.Point(246, 85)
		Me.ComboBox8.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
		Me.ComboBox8.Name = "ComboBox8"
		Me.ComboBox8.Size = New System.Drawing.Size(165, 23)
		Me.ComboBox8.TabIndex = 89
		'
		'LabelLanguage14
		'
		Me.LabelLanguage14.BackColor = System.Drawing.Color.Transparent
		Me.LabelLanguage14.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.LabelLanguage14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage14.ForeColor = System.Drawing.SystemColors.ControlText
		Me.LabelLanguage14.Location = New System.Drawing.Point(0, 85)
		Me.LabelLanguage14.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.LabelLanguage14.Name = "LabelLanguage14"
		Me.LabelLanguage14.Size = New System.Drawing.Size(225, 23)
		Me.LabelLanguage14.TabIndex = 88
		Me.LabelLanguage14.Text = "LabelLanguage10"
		Me.LabelLanguage14.TextDeutsch = "LabelLanguage10"
		Me.LabelLanguage14.UseCompatibleTextRendering = True
		'
		'UserGestellsystem
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.Controls.Add(Me.GroupBoxLanguage1)
		Me.Name = "UserGestellsystem"
		Me.Size = New System.Drawing.Size(653, 365)
		Me.Text = "Gestellsystem"
		Me.GroupBoxLanguage1.ResumeLayout(False)
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel1.ResumeLayout(False)
		CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.Panel2.ResumeLayout(False)
		CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
End Class
End Namespace
