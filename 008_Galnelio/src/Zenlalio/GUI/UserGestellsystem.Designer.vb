Namespace Zenlalio.GUI
Partial Class UserGestellsystem
	Inherits Galnelio.UserControl
	Implements Galnelio.IUserGestellsystemTyp

	'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
	'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Das Bearbeiten mit dem Code-Editor ist nicht möglich.
	<System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
	Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystem))
		Me.grpGestellsystem = New Galnelio.Controls.GroupBoxLanguage()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.LabelLanguage1 = New Galnelio.Controls.LabelLanguage()
		Me.LabelLanguage2 = New Galnelio.Controls.LabelLanguage()
		Me.PictureBox2 = New System.Windows.Forms.PictureBox()
		Me.labGestellsystemTyp = New Galnelio.Controls.LabelLanguage()
		Me.comboTraegerProfilArt = New Galnelio.Controls.ComboBoxLanguage()
		Me.pAufstaenderung = New System.Windows.Forms.Panel()
		Me.comboGestellsystemTyp = New Galnelio.Controls.ComboBoxLanguage()
		Me.PictureBox3 = New System.Windows.Forms.PictureBox()
		Me.LabelLanguage4 = New Galnelio.Controls.LabelLanguage()
		Me.ComboBox2 = New Galnelio.Controls.ComboBox()
		Me.LabelLanguage5 = New Galnelio.Controls.LabelLanguage()
		Me.ComboBox3 = New Galnelio.Controls.ComboBox()
		Me.tbReihenAbstand = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
		Me.LabelLanguage6 = New Galnelio.Controls.LabelLanguage()
		Me.LabelLanguage7 = New Galnelio.Controls.LabelLanguage()
		Me.LabelLanguage8 = New Galnelio.Controls.LabelLanguage()
		Me.pSchraegdach = New System.Windows.Forms.Panel()
		Me.pbModulklemme = New System.Windows.Forms.PictureBox()
		Me.pbTraegerProfil = New System.Windows.Forms.PictureBox()
		Me.pbGrundprofile = New System.Windows.Forms.PictureBox()
		Me.pbBFM = New System.Windows.Forms.PictureBox()
		Me.ComboBox4 = New Galnelio.Controls.ComboBox()
		Me.labSchienenlaenge = New Galnelio.Controls.LabelLanguage()
		Me.comboSchienenlaenge = New Galnelio.Controls.ComboBox()
		Me.labModulKlemmen = New Galnelio.Controls.LabelLanguage()
		Me.comboKlemmsystem = New Galnelio.Controls.ComboBox()
		Me.labGestellsystemTraegerSchiene = New Galnelio.Controls.LabelLanguage()
		Me.comboDachhaken = New Galnelio.Controls.ComboBoxLanguage()
		Me.labGestellsystemGrundSchiene = New Galnelio.Controls.LabelLanguage()
		Me.comboGrundProfilArt = New Galnelio.Controls.ComboBoxLanguage()
		Me.labBefestigungsmittel = New Galnelio.Controls.LabelLanguage()
		Me.ComboBox8 = New Galnelio.Controls.ComboBox()
		Me.LabelLanguage14 = New Galnelio.Controls.LabelLanguage()
		Me.grpGestellsystem.SuspendLayout()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pAufstaenderung.SuspendLayout()
		CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.pSchraegdach.SuspendLayout()
		CType(Me.pbModulklemme, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pbTraegerProfil, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pbGrundprofile, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.pbBFM, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'GroupBoxLanguage1
		'
		Me.grpGestellsystem.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
		Me.grpGestellsystem.Controls.Add(Me.pAufstaenderung)
		Me.grpGestellsystem.Controls.Add(Me.pSchraegdach)
		Me.grpGestellsystem.Controls.Add(Me.PictureBox1)
		Me.grpGestellsystem.Controls.Add(Me.LabelLanguage1)
		Me.grpGestellsystem.Controls.Add(Me.LabelLanguage2)
		Me.grpGestellsystem.Controls.Add(Me.PictureBox2)
		Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTyp)
		Me.grpGestellsystem.Controls.Add(Me.comboGestellsystemTyp)
		Me.grpGestellsystem.DoubleBuffered = True
		Me.grpGestellsystem.Location = New System.Drawing.Point(0, 0)
		Me.grpGestellsystem.Margin = New System.Windows.Forms.Padding(0)
		Me.grpGestellsystem.Name = "grpGestellsystem"
		Me.grpGestellsystem.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
		Me.grpGestellsystem.Size = New System.Drawing.Size(653, 365)
		Me.grpGestellsystem.TabIndex = 0
		Me.grpGestellsystem.Text = "GroupBoxLanguage1"
		Me.grpGestellsystem.TextDeutsch = "Montage Gestell System Designer"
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
		Me.labGestellsystemTyp.BackColor = System.Drawing.Color.Transparent
		Me.labGestellsystemTyp.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.labGestellsystemTyp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labGestellsystemTyp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labGestellsystemTyp.Location = New System.Drawing.Point(23, 33)
		Me.labGestellsystemTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.labGestellsystemTyp.Name = "labGestellsystemTyp"
		Me.labGestellsystemTyp.Size = New System.Drawing.Size(238, 23)
		Me.labGestellsystemTyp.TabIndex = 81
		Me.labGestellsystemTyp.Text = "Montage Gestell"
		Me.labGestellsystemTyp.TextDeutsch = "Montage Gestell"
		Me.labGestellsystemTyp.UseCompatibleTextRendering = True
		'
		'ComboBox1
		'
		Me.comboGestellsystemTyp.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.comboGestellsystemTyp.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboGestellsystemTyp.DropDownWidth = 200
		Me.comboGestellsystemTyp.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.comboGestellsystemTyp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.comboGestellsystemTyp.ForeColor = System.Drawing.SystemColors.ControlText
		Me.comboGestellsystemTyp.Location = New System.Drawing.Point(268, 33)
		Me.comboGestellsystemTyp.Name = "comboGestellsystemTyp"
		Me.comboGestellsystemTyp.Size = New System.Drawing.Size(165, 23)
		Me.comboGestellsystemTyp.TabIndex = 82
		'
		'Panel1
		'
		Me.pAufstaenderung.Controls.Add(Me.ComboBox8)
		Me.pAufstaenderung.Controls.Add(Me.LabelLanguage14)
		Me.pAufstaenderung.Controls.Add(Me.ComboBox2)
		Me.pAufstaenderung.Controls.Add(Me.PictureBox3)
		Me.pAufstaenderung.Controls.Add(Me.LabelLanguage4)
		Me.pAufstaenderung.Controls.Add(Me.ComboBox3)
		Me.pAufstaenderung.Controls.Add(Me.LabelLanguage5)
		Me.pAufstaenderung.Controls.Add(Me.ComboBox4)
		Me.pAufstaenderung.Controls.Add(Me.tbReihenAbstand)
		Me.pAufstaenderung.Controls.Add(Me.LabelLanguage6)
		Me.pAufstaenderung.Controls.Add(Me.LabelLanguage7)
		Me.pAufstaenderung.Controls.Add(Me.LabelLanguage8)
		Me.pAufstaenderung.Location = New System.Drawing.Point(23, 110)
		Me.pAufstaenderung.Name = "pAufstaenderung"
		Me.pAufstaenderung.Size = New System.Drawing.Size(612, 255)
		Me.pAufstaenderung.TabIndex = 64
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
		Me.tbReihenAbstand.AbstandZeile = 23
		Me.tbReihenAbstand.AllowNegative = True
		Me.tbReihenAbstand.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
		Me.tbReihenAbstand.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
		Me.tbReihenAbstand.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.tbReihenAbstand.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.tbReihenAbstand.Location = New System.Drawing.Point(0, 34)
		Me.tbReihenAbstand.Name = "tbReihenAbstand"
		Me.tbReihenAbstand.NurZahlen = True
		Me.tbReihenAbstand.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
		Me.tbReihenAbstand.SelectOnEnter = True
		Me.tbReihenAbstand.Size = New System.Drawing.Size(405, 23)
		Me.tbReihenAbstand.TabIndex = 78
		Me.tbReihenAbstand.Text = "TextboxDescValueUnitConverterLanguage1"
		Me.tbReihenAbstand.TextDeutsch = "TextboxDescValueUnitConverterLanguage1"
		Me.tbReihenAbstand.TextEinheit = "mm"
		Me.tbReihenAbstand.TextWert = "0"
		Me.tbReihenAbstand.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
		Me.tbReihenAbstand.MaskEingabeerwartet = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
		Me.tbReihenAbstand.WidthDescription = 315
		Me.tbReihenAbstand.WidthUnit = 20
		Me.tbReihenAbstand.WidthValue = 60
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
		Me.pSchraegdach.Controls.Add(Me.pbModulklemme)
		Me.pSchraegdach.Controls.Add(Me.pbTraegerProfil)
		Me.pSchraegdach.Controls.Add(Me.pbGrundprofile)
		Me.pSchraegdach.Controls.Add(Me.pbBFM)
		Me.pSchraegdach.Controls.Add(Me.comboSchienenlaenge)
		Me.pSchraegdach.Controls.Add(Me.labSchienenlaenge)
		Me.pSchraegdach.Controls.Add(Me.comboKlemmsystem)
		Me.pSchraegdach.Controls.Add(Me.labModulKlemmen)
		Me.pSchraegdach.Controls.Add(Me.comboTraegerProfilArt)
		Me.pSchraegdach.Controls.Add(Me.labGestellsystemTraegerSchiene)
		Me.pSchraegdach.Controls.Add(Me.comboGrundProfilArt)
		Me.pSchraegdach.Controls.Add(Me.labGestellsystemGrundSchiene)
		Me.pSchraegdach.Controls.Add(Me.comboDachhaken)
		Me.pSchraegdach.Controls.Add(Me.labBefestigungsmittel)
		Me.pSchraegdach.Location = New System.Drawing.Point(23, 110)
		Me.pSchraegdach.Name = "pSchraegdach"
		Me.pSchraegdach.Size = New System.Drawing.Size(612, 255)
		Me.pSchraegdach.TabIndex = 64
		'
		'PictureBox4
		'
		Me.pbModulklemme.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.pbModulklemme.Location = New System.Drawing.Point(415, 200)
		Me.pbModulklemme.Margin = New System.Windows.Forms.Padding(3, 3, 18, 3)
		Me.pbModulklemme.Name = "pbModulklemme"
		Me.pbModulklemme.Size = New System.Drawing.Size(50, 50)
		Me.pbModulklemme.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.pbModulklemme.TabIndex = 88
		Me.pbModulklemme.TabStop = False
		'
		'PictureBox5
		'
		Me.pbTraegerProfil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.pbTraegerProfil.Location = New System.Drawing.Point(415, 100)
		Me.pbTraegerProfil.Margin = New System.Windows.Forms.Padding(3, 3, 18, 3)
		Me.pbTraegerProfil.Name = "pbTraegerProfil"
		Me.pbTraegerProfil.Size = New System.Drawing.Size(50, 50)
		Me.pbTraegerProfil.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.pbTraegerProfil.TabIndex = 87
		Me.pbTraegerProfil.TabStop = False
		'
		'PictureBox6
		'
		Me.pbGrundprofile.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.pbGrundprofile.Location = New System.Drawing.Point(415, 50)
		Me.pbGrundprofile.Margin = New System.Windows.Forms.Padding(3, 3, 18, 3)
		Me.pbGrundprofile.Name = "pbGrundprofile"
		Me.pbGrundprofile.Size = New System.Drawing.Size(50, 50)
		Me.pbGrundprofile.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.pbGrundprofile.TabIndex = 86
		Me.pbGrundprofile.TabStop = False
		'
		'PictureBox7
		'
		Me.pbBFM.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
		Me.pbBFM.Location = New System.Drawing.Point(415, 0)
		Me.pbBFM.Margin = New System.Windows.Forms.Padding(3, 3, 18, 3)
		Me.pbBFM.Name = "pbBFM"
		Me.pbBFM.Size = New System.Drawing.Size(50, 50)
		Me.pbBFM.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
		Me.pbBFM.TabIndex = 85
		Me.pbBFM.TabStop = False
		'
		'ComboBox5
		'
		Me.comboSchienenlaenge.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.comboSchienenlaenge.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.comboSchienenlaenge.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboSchienenlaenge.DropDownWidth = 200
		Me.comboSchienenlaenge.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.comboSchienenlaenge.ForeColor = System.Drawing.SystemColors.ControlText
		Me.comboSchienenlaenge.ForeColor = System.Drawing.SystemColors.ControlText
		Me.comboSchienenlaenge.Location = New System.Drawing.Point(245, 165)
		Me.comboSchienenlaenge.Name = "comboSchienenlaenge"
		Me.comboSchienenlaenge.Size = New System.Drawing.Size(165, 23)
		Me.comboSchienenlaenge.Sorted = True
		Me.comboSchienenlaenge.TabIndex = 19
		'
		'LabelLanguage9
		'
		Me.labSchienenlaenge.BackColor = System.Drawing.Color.Transparent
		Me.labSchienenlaenge.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.labSchienenlaenge.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labSchienenlaenge.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labSchienenlaenge.Location = New System.Drawing.Point(0, 165)
		Me.labSchienenlaenge.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.labSchienenlaenge.Name = "labSchienenlaenge"
		Me.labSchienenlaenge.Size = New System.Drawing.Size(239, 23)
		Me.labSchienenlaenge.TabIndex = 18
		Me.labSchienenlaenge.Text = "LabelLanguage9"
		Me.labSchienenlaenge.TextDeutsch = "LabelLanguage9"
		Me.labSchienenlaenge.UseCompatibleTextRendering = True
		'
		'ComboBox6
		'
		Me.comboKlemmsystem.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.comboKlemmsystem.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.comboKlemmsystem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboKlemmsystem.DropDownWidth = 200
		Me.comboKlemmsystem.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.comboKlemmsystem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.comboKlemmsystem.ForeColor = System.Drawing.SystemColors.ControlText
		Me.comboKlemmsystem.Location = New System.Drawing.Point(245, 215)
		Me.comboKlemmsystem.Name = "comboKlemmsystem"
		Me.comboKlemmsystem.Size = New System.Drawing.Size(165, 23)
		Me.comboKlemmsystem.Sorted = True
		Me.comboKlemmsystem.TabIndex = 17
		'
		'LabelLanguage10
		'
		Me.labModulKlemmen.BackColor = System.Drawing.Color.Transparent
		Me.labModulKlemmen.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.labModulKlemmen.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labModulKlemmen.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labModulKlemmen.Location = New System.Drawing.Point(0, 215)
		Me.labModulKlemmen.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.labModulKlemmen.Name = "labModulKlemmen"
		Me.labModulKlemmen.Size = New System.Drawing.Size(239, 23)
		Me.labModulKlemmen.TabIndex = 16
		Me.labModulKlemmen.Text = "LabelLanguage10"
		Me.labModulKlemmen.TextDeutsch = "LabelLanguage10"
		Me.labModulKlemmen.UseCompatibleTextRendering = True
		'
		'ComboBoxLanguage1
		'
		Me.comboTraegerProfilArt.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.comboTraegerProfilArt.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.comboTraegerProfilArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboTraegerProfilArt.DropDownWidth = 200
		Me.comboTraegerProfilArt.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.comboTraegerProfilArt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.comboTraegerProfilArt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.comboTraegerProfilArt.Items.AddRange(New Object() {"Green", "Red", "Blue", "White"})
		Me.comboTraegerProfilArt.Location = New System.Drawing.Point(245, 115)
		Me.comboTraegerProfilArt.Name = "comboTraegerProfilArt"
		Me.comboTraegerProfilArt.Size = New System.Drawing.Size(165, 23)
		Me.comboTraegerProfilArt.Sorted = True
		Me.comboTraegerProfilArt.TabIndex = 15
		'
		'LabelLanguage11
		'
		Me.labGestellsystemTraegerSchiene.BackColor = System.Drawing.Color.Transparent
		Me.labGestellsystemTraegerSchiene.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.labGestellsystemTraegerSchiene.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labGestellsystemTraegerSchiene.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labGestellsystemTraegerSchiene.Location = New System.Drawing.Point(0, 115)
		Me.labGestellsystemTraegerSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.labGestellsystemTraegerSchiene.Name = "labGestellsystemTraegerSchiene"
		Me.labGestellsystemTraegerSchiene.Size = New System.Drawing.Size(239, 23)
		Me.labGestellsystemTraegerSchiene.TabIndex = 14
		Me.labGestellsystemTraegerSchiene.Text = "LabelLanguage11"
		Me.labGestellsystemTraegerSchiene.TextDeutsch = "LabelLanguage11"
		Me.labGestellsystemTraegerSchiene.UseCompatibleTextRendering = True
		'
		'ComboBoxLanguage2
		'
		Me.comboGrundProfilArt.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.comboGrundProfilArt.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.comboGrundProfilArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboGrundProfilArt.DropDownWidth = 200
		Me.comboGrundProfilArt.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.comboGrundProfilArt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.comboGrundProfilArt.ForeColor = System.Drawing.SystemColors.ControlText
		Me.comboGrundProfilArt.Items.AddRange(New Object() {"Green", "Red", "Blue", "White"})
		Me.comboGrundProfilArt.Location = New System.Drawing.Point(245, 65)
		Me.comboGrundProfilArt.Name = "comboGrundProfilArt"
		Me.comboGrundProfilArt.Size = New System.Drawing.Size(165, 23)
		Me.comboGrundProfilArt.Sorted = True
		Me.comboGrundProfilArt.TabIndex = 13
		'
		'LabelLanguage12
		'
		Me.labGestellsystemGrundSchiene.BackColor = System.Drawing.Color.Transparent
		Me.labGestellsystemGrundSchiene.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.labGestellsystemGrundSchiene.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labGestellsystemGrundSchiene.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labGestellsystemGrundSchiene.Location = New System.Drawing.Point(0, 65)
		Me.labGestellsystemGrundSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.labGestellsystemGrundSchiene.Name = "labGestellsystemGrundSchiene"
		Me.labGestellsystemGrundSchiene.Size = New System.Drawing.Size(239, 23)
		Me.labGestellsystemGrundSchiene.TabIndex = 12
		Me.labGestellsystemGrundSchiene.Text = "LabelLanguage12"
		Me.labGestellsystemGrundSchiene.TextDeutsch = "LabelLanguage12"
		Me.labGestellsystemGrundSchiene.UseCompatibleTextRendering = True
		'
		'ComboBox7
		'
		Me.comboDachhaken.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.comboDachhaken.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.comboDachhaken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.comboDachhaken.DropDownWidth = 400
		Me.comboDachhaken.Font = New System.Drawing.Font("Segoe UI", 10.1!)
		Me.comboDachhaken.ForeColor = System.Drawing.SystemColors.ControlText
		Me.comboDachhaken.ForeColor = System.Drawing.SystemColors.ControlText
		Me.comboDachhaken.Location = New System.Drawing.Point(245, 15)
		Me.comboDachhaken.Name = "comboDachhaken"
		Me.comboDachhaken.Size = New System.Drawing.Size(165, 23)
		Me.comboDachhaken.Sorted = True
		Me.comboDachhaken.TabIndex = 9
		'
		'LabelLanguage13
		'
		Me.labBefestigungsmittel.BackColor = System.Drawing.Color.Transparent
		Me.labBefestigungsmittel.Font = New System.Drawing.Font("Segoe UI", 10.2!)
		Me.labBefestigungsmittel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labBefestigungsmittel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.labBefestigungsmittel.Location = New System.Drawing.Point(0, 15)
		Me.labBefestigungsmittel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
		Me.labBefestigungsmittel.Name = "labBefestigungsmittel"
		Me.labBefestigungsmittel.Size = New System.Drawing.Size(239, 23)
		Me.labBefestigungsmittel.TabIndex = 8
		Me.labBefestigungsmittel.Text = "Schrauben"
		Me.labBefestigungsmittel.TextDeutsch = "Schrauben"
		Me.labBefestigungsmittel.UseCompatibleTextRendering = True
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
		Me.Controls.Add(Me.grpGestellsystem)
		Me.Name = "UserGestellsystem"
		Me.Size = New System.Drawing.Size(653, 365)
		Me.Text = "Gestellsystem"
		Me.grpGestellsystem.ResumeLayout(False)
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pAufstaenderung.ResumeLayout(False)
		CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
		Me.pSchraegdach.ResumeLayout(False)
		CType(Me.pbModulklemme, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pbTraegerProfil, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pbGrundprofile, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.pbBFM, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
End Class
End Namespace
