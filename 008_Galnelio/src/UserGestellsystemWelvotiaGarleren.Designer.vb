<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystemWelvotiaGarleren
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystemWelvotiaGarleren))
        Me.gb_Schienen = New Galnelio.Controls.GroupBoxLanguage()
        Me.cb_KM4Module = New Galnelio.Controls.CheckBoxLanguage()
        Me.cb_Systempreis = New Galnelio.Controls.CheckBoxLanguage()
        Me.cb_Reihenzahl = New Galnelio.Controls.ComboBoxLanguage()
        Me.lbl_Bezeichner = New Galnelio.Controls.LabelLanguage()
        Me.lbl_Hauptrichtung = New Galnelio.Controls.LabelLanguage()
        Me.cb_Raster = New Galnelio.Controls.ComboBoxLanguage()
        Me.tb_Raster = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.cb_SystempreisMitVormontage = New Galnelio.Controls.CheckBoxLanguage()
        Me.cb_Konterpfette = New Galnelio.Controls.ComboBoxLanguage()
        Me.lbl_Konterpfette = New Galnelio.Controls.LabelLanguage()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.tb_Breite = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Hoehe = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_AnzahlSonderstockpunkte = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Abstand = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_AnteilAushilfsgestellpreis = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.lbl_Sparrenabstand = New Galnelio.Controls.LabelLanguage()
        Me.rb_RastergenauePlatzierung = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rb_FreiePlatzierung = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.lbl_Zwischenstock = New Galnelio.Controls.LabelLanguage()
        Me.lbl_Stockdaempfer = New Galnelio.Controls.LabelLanguage()
        Me.gb_Schienen.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'gb_Schienen
        '
        Me.gb_Schienen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gb_Schienen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.gb_Schienen.Controls.Add(Me.lbl_Sparrenabstand)
        Me.gb_Schienen.Controls.Add(Me.lbl_Stockdaempfer)
        Me.gb_Schienen.Controls.Add(Me.rb_FreiePlatzierung)
        Me.gb_Schienen.Controls.Add(Me.rb_RastergenauePlatzierung)
        Me.gb_Schienen.Controls.Add(Me.lbl_Zwischenstock)
        Me.gb_Schienen.Controls.Add(Me.tb_Abstand)
        Me.gb_Schienen.Controls.Add(Me.tb_AnteilAushilfsgestellpreis)
        Me.gb_Schienen.Controls.Add(Me.tb_AnzahlSonderstockpunkte)
        Me.gb_Schienen.Controls.Add(Me.tb_Hoehe)
        Me.gb_Schienen.Controls.Add(Me.tb_Breite)
        Me.gb_Schienen.Controls.Add(Me.PictureBox1)
        Me.gb_Schienen.Controls.Add(Me.PictureBox2)
        Me.gb_Schienen.Controls.Add(Me.lbl_Hauptrichtung)
        Me.gb_Schienen.Controls.Add(Me.cb_Raster)
        Me.gb_Schienen.Controls.Add(Me.cb_SystempreisMitVormontage)
        Me.gb_Schienen.Controls.Add(Me.tb_Raster)
        Me.gb_Schienen.Controls.Add(Me.cb_Konterpfette)
        Me.gb_Schienen.Controls.Add(Me.lbl_Konterpfette)
        Me.gb_Schienen.Controls.Add(Me.lbl_Bezeichner)
        Me.gb_Schienen.Controls.Add(Me.cb_Reihenzahl)
        Me.gb_Schienen.Controls.Add(Me.cb_Systempreis)
        Me.gb_Schienen.Controls.Add(Me.cb_KM4Module)
        Me.gb_Schienen.ShowHeader = True
        Me.gb_Schienen.Location = New System.Drawing.Point(0, 0)
        Me.gb_Schienen.Margin = New System.Windows.Forms.Padding(0)
        Me.gb_Schienen.Name = "gb_Schienen"
        Me.gb_Schienen.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.gb_Schienen.Size = New System.Drawing.Size(653, 332)
        Me.gb_Schienen.TabIndex = 0
        Me.gb_Schienen.Text = "gb_Schienen"
        Me.gb_Schienen.Title = ""
        '
        'cb_KM4Module
        '
        Me.cb_KM4Module.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.cb_KM4Module.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cb_KM4Module.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cb_KM4Module.Location = New System.Drawing.Point(18, 147)
        Me.cb_KM4Module.Name = "cb_KM4Module"
        Me.cb_KM4Module.Size = New System.Drawing.Size(300, 24)
        Me.cb_KM4Module.TabIndex = 4
        Me.cb_KM4Module.Text = ""
        Me.cb_KM4Module.DefaultText = ""
        Me.cb_KM4Module.UseCompatibleTextRendering = True
        Me.cb_KM4Module.UseVisualStyleBackColor = True
        '
        'cb_Systempreis
        '
        Me.cb_Systempreis.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.cb_Systempreis.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cb_Systempreis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cb_Systempreis.Location = New System.Drawing.Point(18, 211)
        Me.cb_Systempreis.Name = "cb_Systempreis"
        Me.cb_Systempreis.Size = New System.Drawing.Size(300, 24)
        Me.cb_Systempreis.TabIndex = 6
        Me.cb_Systempreis.Text = ""
        Me.cb_Systempreis.DefaultText = ""
        Me.cb_Systempreis.UseCompatibleTextRendering = True
        Me.cb_Systempreis.UseVisualStyleBackColor = True
        '
        'cb_Reihenzahl
        '
        Me.cb_Reihenzahl.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.cb_Reihenzahl.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.cb_Reihenzahl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_Reihenzahl.DropDownWidth = 50
        Me.cb_Reihenzahl.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_Reihenzahl.FormattingEnabled = True
        Me.cb_Reihenzahl.Location = New System.Drawing.Point(193, 25)
        Me.cb_Reihenzahl.Name = "cb_Reihenzahl"
        Me.cb_Reihenzahl.Size = New System.Drawing.Size(121, 21)
        Me.cb_Reihenzahl.TabIndex = 0
        '
        'lbl_Bezeichner
        '
        Me.lbl_Bezeichner.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Bezeichner.Font = New System.Drawing.Font("", 9.0!)
        Me.lbl_Bezeichner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Bezeichner.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Bezeichner.Location = New System.Drawing.Point(18, 24)
        Me.lbl_Bezeichner.Name = "lbl_Bezeichner"
        Me.lbl_Bezeichner.Size = New System.Drawing.Size(165, 23)
        Me.lbl_Bezeichner.TabIndex = 16
        Me.lbl_Bezeichner.Text = ""
        Me.lbl_Bezeichner.DefaultText = ""
        Me.lbl_Bezeichner.UseCompatibleTextRendering = True
        '
        'lbl_Konterpfette
        '
        Me.lbl_Konterpfette.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Konterpfette.Font = New System.Drawing.Font("", 9.0!)
        Me.lbl_Konterpfette.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Konterpfette.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Konterpfette.Location = New System.Drawing.Point(18, 118)
        Me.lbl_Konterpfette.Name = "lbl_Konterpfette"
        Me.lbl_Konterpfette.Size = New System.Drawing.Size(165, 23)
        Me.lbl_Konterpfette.TabIndex = 8
        Me.lbl_Konterpfette.Text = ""
        Me.lbl_Konterpfette.DefaultText = ""
        Me.lbl_Konterpfette.UseCompatibleTextRendering = True
        '
        'cb_Konterpfette
        '
        Me.cb_Konterpfette.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.cb_Konterpfette.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.cb_Konterpfette.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_Konterpfette.DropDownWidth = 50
        Me.cb_Konterpfette.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_Konterpfette.FormattingEnabled = True
        Me.cb_Konterpfette.Location = New System.Drawing.Point(193, 119)
        Me.cb_Konterpfette.Name = "cb_Konterpfette"
        Me.cb_Konterpfette.Size = New System.Drawing.Size(121, 21)
        Me.cb_Konterpfette.TabIndex = 3
        '
        'tb_Raster
        '
        Me.tb_Raster.RowHeight = 23
        Me.tb_Raster.AutoSize = True
        Me.tb_Raster.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tb_Raster.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tb_Raster.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_Raster.Location = New System.Drawing.Point(18, 180)
        Me.tb_Raster.Name = "tb_Raster"
        Me.tb_Raster.ReadOnly = True
        Me.tb_Raster.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tb_Raster.Size = New System.Drawing.Size(295, 23)
        Me.tb_Raster.TabIndex = 5
        Me.tb_Raster.Tag = ""
        Me.tb_Raster.Description = ""
        Me.tb_Raster.Unit = ""
        Me.tb_Raster.Text = ""
        Me.tb_Raster.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.tb_Raster.DescriptionWidth = 165
        Me.tb_Raster.UnitWidth = 30
        Me.tb_Raster.TextBoxWidth = 90
        '
        'cb_SystempreisMitVormontage
        '
        Me.cb_SystempreisMitVormontage.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.cb_SystempreisMitVormontage.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cb_SystempreisMitVormontage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cb_SystempreisMitVormontage.Location = New System.Drawing.Point(18, 55)
        Me.cb_SystempreisMitVormontage.Name = "cb_SystempreisMitVormontage"
        Me.cb_SystempreisMitVormontage.Size = New System.Drawing.Size(300, 24)
        Me.cb_SystempreisMitVormontage.TabIndex = 1
        Me.cb_SystempreisMitVormontage.Text = ""
        Me.cb_SystempreisMitVormontage.DefaultText = ""
        Me.cb_SystempreisMitVormontage.UseCompatibleTextRendering = True
        Me.cb_SystempreisMitVormontage.UseVisualStyleBackColor = True
        '
        'cb_Raster
        '
        Me.cb_Raster.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.cb_Raster.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.cb_Raster.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cb_Raster.DropDownWidth = 300
        Me.cb_Raster.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cb_Raster.FormattingEnabled = True
        Me.cb_Raster.Location = New System.Drawing.Point(193, 88)
        Me.cb_Raster.Name = "cb_Raster"
        Me.cb_Raster.Size = New System.Drawing.Size(121, 21)
        Me.cb_Raster.TabIndex = 2
        '
        'lbl_Hauptrichtung
        '
        Me.lbl_Hauptrichtung.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Hauptrichtung.Font = New System.Drawing.Font("", 9.0!)
        Me.lbl_Hauptrichtung.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Hauptrichtung.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Hauptrichtung.Location = New System.Drawing.Point(18, 87)
        Me.lbl_Hauptrichtung.Name = "lbl_Hauptrichtung"
        Me.lbl_Hauptrichtung.Size = New System.Drawing.Size(165, 23)
        Me.lbl_Hauptrichtung.TabIndex = 2
        Me.lbl_Hauptrichtung.Text = ""
        Me.lbl_Hauptrichtung.DefaultText = ""
        Me.lbl_Hauptrichtung.UseCompatibleTextRendering = True
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(498, 24)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(136, 50)
        Me.PictureBox2.TabIndex = 12
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.BackgroundImage = CType(resources.GetObject("PictureBox1.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBox1.Location = New System.Drawing.Point(328, 132)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(314, 196)
        Me.PictureBox1.TabIndex = 13
        Me.PictureBox1.TabStop = False
        '
        'tb_Breite
        '
        Me.tb_Breite.RowHeight = 23
        Me.tb_Breite.AutoSize = True
        Me.tb_Breite.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tb_Breite.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tb_Breite.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_Breite.Location = New System.Drawing.Point(18, 243)
        Me.tb_Breite.Name = "tb_Breite"
        Me.tb_Breite.ReadOnly = True
        Me.tb_Breite.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tb_Breite.Size = New System.Drawing.Size(295, 23)
        Me.tb_Breite.TabIndex = 7
        Me.tb_Breite.Tag = Nothing
        Me.tb_Breite.Description = ""
        Me.tb_Breite.Unit = ""
        Me.tb_Breite.Text = ""
        Me.tb_Breite.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.tb_Breite.DescriptionWidth = 185
        Me.tb_Breite.UnitWidth = 0
        '
        'tb_Hoehe
        '
        Me.tb_Hoehe.RowHeight = 23
        Me.tb_Hoehe.AutoSize = True
        Me.tb_Hoehe.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tb_Hoehe.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tb_Hoehe.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_Hoehe.Location = New System.Drawing.Point(18, 274)
        Me.tb_Hoehe.Name = "tb_Hoehe"
        Me.tb_Hoehe.ReadOnly = True
        Me.tb_Hoehe.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tb_Hoehe.Size = New System.Drawing.Size(295, 23)
        Me.tb_Hoehe.TabIndex = 8
        Me.tb_Hoehe.Tag = Nothing
        Me.tb_Hoehe.Description = ""
        Me.tb_Hoehe.Unit = ""
        Me.tb_Hoehe.Text = ""
        Me.tb_Hoehe.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.tb_Hoehe.DescriptionWidth = 185
        Me.tb_Hoehe.UnitWidth = 0
        '
        'tb_AnzahlSonderstockpunkte
        '
        Me.tb_AnzahlSonderstockpunkte.RowHeight = 23
        Me.tb_AnzahlSonderstockpunkte.AutoSize = True
        Me.tb_AnzahlSonderstockpunkte.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tb_AnzahlSonderstockpunkte.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tb_AnzahlSonderstockpunkte.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_AnzahlSonderstockpunkte.Location = New System.Drawing.Point(18, 305)
        Me.tb_AnzahlSonderstockpunkte.Name = "tb_AnzahlSonderstockpunkte"
        Me.tb_AnzahlSonderstockpunkte.ReadOnly = True
        Me.tb_AnzahlSonderstockpunkte.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tb_AnzahlSonderstockpunkte.Size = New System.Drawing.Size(295, 23)
        Me.tb_AnzahlSonderstockpunkte.TabIndex = 9
        Me.tb_AnzahlSonderstockpunkte.Tag = Nothing
        Me.tb_AnzahlSonderstockpunkte.Description = ""
        Me.tb_AnzahlSonderstockpunkte.Unit = ""
        Me.tb_AnzahlSonderstockpunkte.Text = ""
        Me.tb_AnzahlSonderstockpunkte.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.tb_AnzahlSonderstockpunkte.DescriptionWidth = 185
        Me.tb_AnzahlSonderstockpunkte.UnitWidth = 0
        '
        'tb_AnteilAushilfsgestellpreis
        '
        Me.tb_AnteilAushilfsgestellpreis.RowHeight = 23
        Me.tb_AnteilAushilfsgestellpreis.AutoSize = True
        Me.tb_AnteilAushilfsgestellpreis.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tb_AnteilAushilfsgestellpreis.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tb_AnteilAushilfsgestellpreis.UserEnteredValue = True
        Me.tb_AnteilAushilfsgestellpreis.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_AnteilAushilfsgestellpreis.Location = New System.Drawing.Point(328, 211)
        Me.tb_AnteilAushilfsgestellpreis.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.tb_AnteilAushilfsgestellpreis.Name = "tb_AnteilAushilfsgestellpreis"
        Me.tb_AnteilAushilfsgestellpreis.ReadOnly = True
        Me.tb_AnteilAushilfsgestellpreis.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tb_AnteilAushilfsgestellpreis.Size = New System.Drawing.Size(290, 23)
        Me.tb_AnteilAushilfsgestellpreis.TabIndex = 11
        Me.tb_AnteilAushilfsgestellpreis.Tag = Nothing
        Me.tb_AnteilAushilfsgestellpreis.Description = ""
        Me.tb_AnteilAushilfsgestellpreis.Unit = ""
        Me.tb_AnteilAushilfsgestellpreis.Text = ""
        Me.tb_AnteilAushilfsgestellpreis.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.tb_AnteilAushilfsgestellpreis.DescriptionWidth = 150
        Me.tb_AnteilAushilfsgestellpreis.UnitWidth = 30
        '
        'tb_Abstand
        '
        Me.tb_Abstand.RowHeight = 23
        Me.tb_Abstand.AutoSize = True
        Me.tb_Abstand.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tb_Abstand.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tb_Abstand.UserEnteredValue = True
        Me.tb_Abstand.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tb_Abstand.Location = New System.Drawing.Point(328, 180)
        Me.tb_Abstand.MaxValue = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.tb_Abstand.Name = "tb_Abstand"
        Me.tb_Abstand.ReadOnly = True
        Me.tb_Abstand.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tb_Abstand.Size = New System.Drawing.Size(290, 23)
        Me.tb_Abstand.TabIndex = 10
        Me.tb_Abstand.Tag = Nothing
        Me.tb_Abstand.Description = ""
        Me.tb_Abstand.Unit = ""
        Me.tb_Abstand.Text = ""
        Me.tb_Abstand.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.tb_Abstand.DescriptionWidth = 150
        Me.tb_Abstand.UnitWidth = 30
        '
        'lbl_Zwischenstock
        '
        Me.lbl_Zwischenstock.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Zwischenstock.Font = New System.Drawing.Font("", 9.0!)
        Me.lbl_Zwischenstock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Zwischenstock.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Zwischenstock.Location = New System.Drawing.Point(328, 147)
        Me.lbl_Zwischenstock.Name = "lbl_Zwischenstock"
        Me.lbl_Zwischenstock.Size = New System.Drawing.Size(296, 23)
        Me.lbl_Zwischenstock.TabIndex = 25
        Me.lbl_Zwischenstock.Text = ""
        Me.lbl_Zwischenstock.DefaultText = ""
        Me.lbl_Zwischenstock.UseCompatibleTextRendering = True
        '
        'rb_RastergenauePlatzierung
        '
        Me.rb_RastergenauePlatzierung.Font = New System.Drawing.Font("", 9.0!)
        Me.rb_RastergenauePlatzierung.Location = New System.Drawing.Point(328, 274)
        Me.rb_RastergenauePlatzierung.Name = "rb_RastergenauePlatzierung"
        Me.rb_RastergenauePlatzierung.Size = New System.Drawing.Size(296, 23)
        Me.rb_RastergenauePlatzierung.TabIndex = 12
        Me.rb_RastergenauePlatzierung.TabStop = True
        Me.rb_RastergenauePlatzierung.Text = ""
        Me.rb_RastergenauePlatzierung.DefaultText = ""
        Me.rb_RastergenauePlatzierung.UseVisualStyleBackColor = True
        '
        'rb_FreiePlatzierung
        '
        Me.rb_FreiePlatzierung.Font = New System.Drawing.Font("", 9.0!)
        Me.rb_FreiePlatzierung.Location = New System.Drawing.Point(328, 305)
        Me.rb_FreiePlatzierung.Name = "rb_FreiePlatzierung"
        Me.rb_FreiePlatzierung.Size = New System.Drawing.Size(296, 23)
        Me.rb_FreiePlatzierung.TabIndex = 27
        Me.rb_FreiePlatzierung.TabStop = True
        Me.rb_FreiePlatzierung.Text = ""
        Me.rb_FreiePlatzierung.DefaultText = ""
        Me.rb_FreiePlatzierung.UseVisualStyleBackColor = True
        '
        'lbl_Stockdaempfer
        '
        Me.lbl_Stockdaempfer.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Stockdaempfer.Font = New System.Drawing.Font("", 9.0!)
        Me.lbl_Stockdaempfer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Stockdaempfer.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Stockdaempfer.Location = New System.Drawing.Point(328, 243)
        Me.lbl_Stockdaempfer.Name = "lbl_Stockdaempfer"
        Me.lbl_Stockdaempfer.Size = New System.Drawing.Size(296, 23)
        Me.lbl_Stockdaempfer.TabIndex = 28
        Me.lbl_Stockdaempfer.Text = ""
        Me.lbl_Stockdaempfer.DefaultText = ""
        Me.lbl_Stockdaempfer.UseCompatibleTextRendering = True
        '
        'lbl_Sparrenabstand
        '
        Me.lbl_Sparrenabstand.BackColor = System.Drawing.Color.Transparent
        Me.lbl_Sparrenabstand.Font = New System.Drawing.Font("", 9.0!)
        Me.lbl_Sparrenabstand.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Sparrenabstand.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl_Sparrenabstand.Location = New System.Drawing.Point(328, 87)
        Me.lbl_Sparrenabstand.Name = "lbl_Sparrenabstand"
        Me.lbl_Sparrenabstand.Size = New System.Drawing.Size(306, 42)
        Me.lbl_Sparrenabstand.TabIndex = 29
        Me.lbl_Sparrenabstand.Text = ""
        Me.lbl_Sparrenabstand.DefaultText = ""
        Me.lbl_Sparrenabstand.UseCompatibleTextRendering = True
        '
        'UserGestellsystemWelvotiaGarleren
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.gb_Schienen)
        Me.Name = "UserGestellsystemWelvotiaGarleren"
        Me.Size = New System.Drawing.Size(653, 332)
        Me.Tag = ""
        Me.gb_Schienen.ResumeLayout(False)
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
