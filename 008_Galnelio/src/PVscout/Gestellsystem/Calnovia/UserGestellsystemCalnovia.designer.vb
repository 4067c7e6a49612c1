Namespace PVscout.Gestellsystem.Calnovia
Partial Class UserGestellsystemCalnovia
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystemCalnovia))
        Me.cbxMaterial = New Galnelio.Controls.ComboBoxLanguage()
        Me.lblGestellsystem = New Galnelio.Controls.LabelLanguage()
        Me.pnlKonfiguration = New System.Windows.Forms.Panel()
        Me.chbAufstaenderFusspunkt = New Galnelio.Controls.CheckBoxLanguage()
        Me.ptbSymbol = New Galnelio.Controls.PictureBox()
        Me.cbxHintergrundmaterial = New Galnelio.Controls.ComboBoxLanguage()
        Me.lblBezeichnung = New Galnelio.Controls.LabelLanguage()
        Me.chbBereitPV = New Galnelio.Controls.CheckBoxLanguage()
        Me.lblMaterial = New Galnelio.Controls.LabelLanguage()
        Me.cbxGestellsystem = New Galnelio.Controls.ComboBox()
        Me.lblGewicht = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.chbEinhoebnung = New Galnelio.Controls.CheckBoxLanguage()
        Me.lblZuschlagGesamtgewicht = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.ptbSymbol2 = New Galnelio.Controls.PictureBox()
        Me.cbxKinematik = New Galnelio.Controls.ComboBox()
        Me.cbxAfuRiegel = New Galnelio.Controls.ComboBoxLanguage()
        Me.lblHintergrundmaterial = New Galnelio.Controls.LabelLanguage()
        Me.lblZusatzgewicht = New Galnelio.Controls.LabelLanguage()
        Me.ptbSymbol3 = New Galnelio.Controls.PictureBox()
        Me.cbxVorgabewinkel = New Galnelio.Controls.ComboBoxLanguage()
        Me.cmbMaterialwinkel = New Galnelio.Controls.ComboBox()
        Me.lblMaterialwinkel = New Galnelio.Controls.LabelLanguage()
        Me.cbxWindenergiebereich = New Galnelio.Controls.ComboBoxLanguage()
        Me.lblLastteiler = New Galnelio.Controls.LabelLanguage()
        Me.ntxtAng = New Galnelio.Controls.NumericUpDownDecimal()
        Me.lblEinheit = New System.Windows.Forms.Label()
        Me.chbHintergrundmaterial = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbxAfu = New Galnelio.Controls.ComboBox()
        Me.lblVorgabewinkel = New Galnelio.Controls.LabelLanguage()
        Me.lblHinweisAzimutabweichung = New Galnelio.Controls.LabelLanguage()
        Me.chbMaterial = New Galnelio.Controls.CheckBoxLanguage()
        Me.ptbSymbol4 = New Galnelio.Controls.PictureBox()
        Me.grpKonfiguration = New Galnelio.Controls.GroupBoxLanguage()
        Me.pnlKonfigurationContent = New System.Windows.Forms.Panel()
        Me.lblWindenergiebereich = New Galnelio.Controls.LabelLanguage()
        Me.radFaktorDachhoehe = New Galnelio.Controls.RadioButton.RadioButton()
        Me.radFaktorDachneigung = New Galnelio.Controls.RadioButton.RadioButton()
        Me.lblDachhakenmontage = New Galnelio.Controls.LabelLanguage()
        Me.ptbGestellsystem = New Galnelio.Controls.PictureBox()
        Me.pnlMontageart = New System.Windows.Forms.Panel()
        Me.lblHinweis1 = New Galnelio.Controls.LabelLanguage()
        Me.rdoMontageartFuss = New Galnelio.Controls.RadioButton.RadioButton()
        Me.lblRdImpliziteAuflast = New Galnelio.Controls.RadioButton.RadioButton()
        Me.lblMontageart = New Galnelio.Controls.LabelLanguage()
        Me.lblHinweis2 = New Galnelio.Controls.LabelLanguage()
        Me.picDachhakenmontage = New Galnelio.Controls.PictureBox()
        Me.ctrlLastenteiler = New Galnelio.Controls.PictureBox()
        Me.ctrlEinhoebnung = New Galnelio.Controls.PictureBox()
        Me.ctrlZusatzoption = New Galnelio.Controls.PictureBox()
        Me.ctrlGestellsystem = New UserGestellsystemkonfigurationFixZ()
        Me.pnlKonfigurationContent.SuspendLayout()
        CType(Me.ctrlLastenteiler, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctrlZusatzoption, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ctrlEinhoebnung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ntxtAng, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ptbSymbol, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpKonfiguration.SuspendLayout()
        Me.pnlKonfiguration.SuspendLayout()
        CType(Me.picDachhakenmontage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlMontageart.SuspendLayout()
        CType(Me.ptbGestellsystem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ptbSymbol4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ptbSymbol3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ptbSymbol2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbxGestellsystem
        '
        Me.cbxGestellsystem.BackColor = System.Drawing.Color.White
        Me.cbxGestellsystem.BackColor = System.Drawing.Color.White
        Me.cbxGestellsystem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxGestellsystem.DropDownWidth = 200
        Me.cbxGestellsystem.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.cbxGestellsystem.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxGestellsystem.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxGestellsystem.Location = New System.Drawing.Point(23, 57)
        Me.cbxGestellsystem.Name = "cbxGestellsystem"
        Me.cbxGestellsystem.Size = New System.Drawing.Size(313, 23)
        Me.cbxGestellsystem.TabIndex = 1
        '
        'lblGestellsystem
        '
        Me.lblGestellsystem.BackColor = System.Drawing.Color.Transparent
        Me.lblGestellsystem.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblGestellsystem.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblGestellsystem.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblGestellsystem.Location = New System.Drawing.Point(20, 31)
        Me.lblGestellsystem.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblGestellsystem.Name = "lblGestellsystem"
        Me.lblGestellsystem.Size = New System.Drawing.Size(316, 23)
        Me.lblGestellsystem.TabIndex = 0
        Me.lblGestellsystem.Text = "Variante"
        Me.lblGestellsystem.TextKey = "Variante"
        Me.lblGestellsystem.UseCompatibleTextRendering = True
        '
        'pnlKonfigurationContent
        '
        Me.pnlKonfigurationContent.Controls.Add(Me.chbAufstaenderFusspunkt)
        Me.pnlKonfigurationContent.Controls.Add(Me.ctrlLastenteiler)
        Me.pnlKonfigurationContent.Controls.Add(Me.cbxAfu)
        Me.pnlKonfigurationContent.Controls.Add(Me.lblLastteiler)
        Me.pnlKonfigurationContent.Controls.Add(Me.chbMaterial)
        Me.pnlKonfigurationContent.Controls.Add(Me.lblMaterial)
        Me.pnlKonfigurationContent.Controls.Add(Me.cbxMaterial)
        Me.pnlKonfigurationContent.Controls.Add(Me.lblZuschlagGesamtgewicht)
        Me.pnlKonfigurationContent.Controls.Add(Me.chbEinhoebnung)
        Me.pnlKonfigurationContent.Controls.Add(Me.lblGewicht)
        Me.pnlKonfigurationContent.Controls.Add(Me.ctrlZusatzoption)
        Me.pnlKonfigurationContent.Controls.Add(Me.cbxAfuRiegel)
        Me.pnlKonfigurationContent.Controls.Add(Me.cbxHintergrundmaterial)
        Me.pnlKonfigurationContent.Controls.Add(Me.lblMaterialwinkel)
        Me.pnlKonfigurationContent.Controls.Add(Me.lblHintergrundmaterial)
        Me.pnlKonfigurationContent.Controls.Add(Me.ctrlEinhoebnung)
        Me.pnlKonfigurationContent.Controls.Add(Me.cbxKinematik)
        Me.pnlKonfigurationContent.Controls.Add(Me.cmbMaterialwinkel)
        Me.pnlKonfigurationContent.Controls.Add(Me.lblZusatzgewicht)
        Me.pnlKonfigurationContent.Controls.Add(Me.cbxVorgabewinkel)
        Me.pnlKonfigurationContent.Controls.Add(Me.lblVorgabewinkel)
        Me.pnlKonfigurationContent.Controls.Add(Me.ntxtAng)
        Me.pnlKonfigurationContent.Controls.Add(Me.lblEinheit)
        Me.pnlKonfigurationContent.Controls.Add(Me.chbBereitPV)
        Me.pnlKonfigurationContent.Controls.Add(Me.cbxWindenergiebereich)
        Me.pnlKonfigurationContent.Controls.Add(Me.lblHinweisAzimutabweichung)
        Me.pnlKonfigurationContent.Controls.Add(Me.lblWindenergiebereich)
        Me.pnlKonfigurationContent.Controls.Add(Me.chbHintergrundmaterial)
        Me.pnlKonfigurationContent.Location = New System.Drawing.Point(0, 123)
        Me.pnlKonfigurationContent.Name = "pnlKonfigurationContent"
        Me.pnlKonfigurationContent.Size = New System.Drawing.Size(653, 242)
        Me.pnlKonfigurationContent.TabIndex = 23
        '
        'chbAufstaenderFusspunkt
        '
        Me.chbAufstaenderFusspunkt.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.chbAufstaenderFusspunkt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chbAufstaenderFusspunkt.Enabled = False
        Me.chbAufstaenderFusspunkt.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.chbAufstaenderFusspunkt.Location = New System.Drawing.Point(349, 153)
        Me.chbAufstaenderFusspunkt.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.chbAufstaenderFusspunkt.Name = "chbAufstaenderFusspunkt"
        Me.chbAufstaenderFusspunkt.Size = New System.Drawing.Size(222, 24)
        Me.chbAufstaenderFusspunkt.TabIndex = 50
        Me.chbAufstaenderFusspunkt.Text = ""
        Me.chbAufstaenderFusspunkt.TextKey = ""
        Me.chbAufstaenderFusspunkt.UseCompatibleTextRendering = True
        Me.chbAufstaenderFusspunkt.UseVisualStyleBackColor = False
        Me.chbAufstaenderFusspunkt.Visible = False
        '
        'ctrlLastenteiler
        '
        Me.ctrlLastenteiler.Image = CType(resources.GetObject("ctrlLastenteiler.Image"), System.Drawing.Image)
        Me.ctrlLastenteiler.Location = New System.Drawing.Point(577, 66)
        Me.ctrlLastenteiler.Name = "ctrlLastenteiler"
        Me.ctrlLastenteiler.Size = New System.Drawing.Size(55, 55)
        Me.ctrlLastenteiler.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ctrlLastenteiler.TabIndex = 49
        Me.ctrlLastenteiler.TabStop = False
        '
        'cbxAfu
        '
        Me.cbxAfu.BackColor = System.Drawing.Color.White
        Me.cbxAfu.BackColor = System.Drawing.Color.White
        Me.cbxAfu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAfu.DropDownWidth = 200
        Me.cbxAfu.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.cbxAfu.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxAfu.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxAfu.Location = New System.Drawing.Point(349, 92)
        Me.cbxAfu.Name = "cbxAfu"
        Me.cbxAfu.Size = New System.Drawing.Size(283, 23)
        Me.cbxAfu.TabIndex = 46
        Me.cbxAfu.Visible = False
        '
        'lblLastteiler
        '
        Me.lblLastteiler.BackColor = System.Drawing.Color.Transparent
        Me.lblLastteiler.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblLastteiler.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblLastteiler.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblLastteiler.Location = New System.Drawing.Point(346, 66)
        Me.lblLastteiler.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblLastteiler.Name = "lblLastteiler"
        Me.lblLastteiler.Size = New System.Drawing.Size(286, 23)
        Me.lblLastteiler.TabIndex = 44
        Me.lblLastteiler.Text = "Lastteiler []:"
        Me.lblLastteiler.TextKey = "Lastteiler []:"
        Me.lblLastteiler.UseCompatibleTextRendering = True
        Me.lblLastteiler.Visible = False
        '
        'chbMaterial
        '
        Me.chbMaterial.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.chbMaterial.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chbMaterial.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.chbMaterial.Location = New System.Drawing.Point(21, 31)
        Me.chbMaterial.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.chbMaterial.Name = "chbMaterial"
        Me.chbMaterial.Size = New System.Drawing.Size(22, 24)
        Me.chbMaterial.TabIndex = 26
        Me.chbMaterial.TextKey = Nothing
        Me.chbMaterial.UseCompatibleTextRendering = True
        Me.chbMaterial.UseVisualStyleBackColor = False
        '
        'lblMaterial
        '
        Me.lblMaterial.BackColor = System.Drawing.Color.Transparent
        Me.lblMaterial.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblMaterial.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblMaterial.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblMaterial.Location = New System.Drawing.Point(18, 5)
        Me.lblMaterial.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblMaterial.Name = "lblMaterial"
        Me.lblMaterial.Size = New System.Drawing.Size(316, 23)
        Me.lblMaterial.TabIndex = 24
        Me.lblMaterial.Text = "Unter"
        Me.lblMaterial.TextKey = "Unter"
        Me.lblMaterial.UseCompatibleTextRendering = True
        '
        'cbxMaterial
        '
        Me.cbxMaterial.BackColor = System.Drawing.Color.White
        Me.cbxMaterial.BackColor = System.Drawing.Color.White
        Me.cbxMaterial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxMaterial.DropDownWidth = 200
        Me.cbxMaterial.Enabled = False
        Me.cbxMaterial.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.cbxMaterial.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxMaterial.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxMaterial.Items.AddRange(New Object() {"", "", "", ""})
        Me.cbxMaterial.Location = New System.Drawing.Point(49, 31)
        Me.cbxMaterial.Name = "cbxMaterial"
        Me.cbxMaterial.Size = New System.Drawing.Size(285, 23)
        Me.cbxMaterial.Sorted = True
        Me.cbxMaterial.TabIndex = 27
        '
        'lblZuschlagGesamtgewicht
        '
        Me.lblZuschlagGesamtgewicht.AutoSize = True
        Me.lblZuschlagGesamtgewicht.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblZuschlagGesamtgewicht.Location = New System.Drawing.Point(346, 213)
        Me.lblZuschlagGesamtgewicht.Name = "lblZuschlagGesamtgewicht"
        Me.lblZuschlagGesamtgewicht.Size = New System.Drawing.Size(219, 23)
        Me.lblZuschlagGesamtgewicht.TabIndex = 40
        Me.lblZuschlagGesamtgewicht.Text = Nothing
        Me.lblZuschlagGesamtgewicht.TextDescription = "Zuschlag auf Gesamtgewicht:"
        Me.lblZuschlagGesamtgewicht.TextUnit = ""
        Me.lblZuschlagGesamtgewicht.TextValue = ""
        Me.lblZuschlagGesamtgewicht.Value = ""
        Me.lblZuschlagGesamtgewicht.WidthDescription = 150
        Me.lblZuschlagGesamtgewicht.WidthUnit = 35
        Me.lblZuschlagGesamtgewicht.WidthValue = 30
        '
        'chbEinhoebnung
        '
        Me.chbEinhoebnung.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.chbEinhoebnung.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chbEinhoebnung.Enabled = False
        Me.chbEinhoebnung.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.chbEinhoebnung.Location = New System.Drawing.Point(349, 150)
        Me.chbEinhoebnung.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.chbEinhoebnung.Name = "chbEinhoebnung"
        Me.chbEinhoebnung.Size = New System.Drawing.Size(222, 24)
        Me.chbEinhoebnung.TabIndex = 36
        Me.chbEinhoebnung.Text = ""
        Me.chbEinhoebnung.TextKey = ""
        Me.chbEinhoebnung.UseCompatibleTextRendering = True
        Me.chbEinhoebnung.UseVisualStyleBackColor = False
        Me.chbEinhoebnung.Visible = False
        '
        'lblGewicht
        '
        Me.lblGewicht.AutoSize = True
        Me.lblGewicht.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblGewicht.Location = New System.Drawing.Point(346, 184)
        Me.lblGewicht.Name = "lblGewicht"
        Me.lblGewicht.Size = New System.Drawing.Size(219, 23)
        Me.lblGewicht.TabIndex = 39
        Me.lblGewicht.Text = Nothing
        Me.lblGewicht.TextDescription = "Anteil Halterungsgewicht:"
        Me.lblGewicht.TextUnit = ""
        Me.lblGewicht.TextValue = ""
        Me.lblGewicht.Value = ""
        Me.lblGewicht.WidthDescription = 150
        Me.lblGewicht.WidthUnit = 35
        Me.lblGewicht.WidthValue = 30
        '
        'ctrlZusatzoption
        '
        Me.ctrlZusatzoption.Image = CType(resources.GetObject("ctrlZusatzoption.Image"), System.Drawing.Image)
        Me.ctrlZusatzoption.Location = New System.Drawing.Point(577, 184)
        Me.ctrlZusatzoption.Name = "ctrlZusatzoption"
        Me.ctrlZusatzoption.Size = New System.Drawing.Size(55, 55)
        Me.ctrlZusatzoption.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ctrlZusatzoption.TabIndex = 25
        Me.ctrlZusatzoption.TabStop = False
        '
        'cbxAfuRiegel
        '
        Me.cbxAfuRiegel.BackColor = System.Drawing.Color.White
        Me.cbxAfuRiegel.BackColor = System.Drawing.Color.White
        Me.cbxAfuRiegel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAfuRiegel.DropDownWidth = 200
        Me.cbxAfuRiegel.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.cbxAfuRiegel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxAfuRiegel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxAfuRiegel.Location = New System.Drawing.Point(21, 212)
        Me.cbxAfuRiegel.Name = "cbxAfuRiegel"
        Me.cbxAfuRiegel.Size = New System.Drawing.Size(313, 23)
        Me.cbxAfuRiegel.Sorted = True
        Me.cbxAfuRiegel.TabIndex = 38
        '
        'cbxHintergrundmaterial
        '
        Me.cbxHintergrundmaterial.BackColor = System.Drawing.Color.White
        Me.cbxHintergrundmaterial.BackColor = System.Drawing.Color.White
        Me.cbxHintergrundmaterial.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cbxHintergrundmaterial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxHintergrundmaterial.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.cbxHintergrundmaterial.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxHintergrundmaterial.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxHintergrundmaterial.Location = New System.Drawing.Point(215, 67)
        Me.cbxHintergrundmaterial.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbxHintergrundmaterial.Name = "cbxHintergrundmaterial"
        Me.cbxHintergrundmaterial.Size = New System.Drawing.Size(119, 23)
        Me.cbxHintergrundmaterial.TabIndex = 29
        '
        'lblMaterialwinkel
        '
        Me.lblMaterialwinkel.BackColor = System.Drawing.Color.Transparent
        Me.lblMaterialwinkel.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblMaterialwinkel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblMaterialwinkel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblMaterialwinkel.Location = New System.Drawing.Point(18, 186)
        Me.lblMaterialwinkel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblMaterialwinkel.Name = "lblMaterialwinkel"
        Me.lblMaterialwinkel.Size = New System.Drawing.Size(316, 23)
        Me.lblMaterialwinkel.TabIndex = 37
        Me.lblMaterialwinkel.Text = "Umriss, Material:"
        Me.lblMaterialwinkel.TextKey = "Umriss, Material:"
        Me.lblMaterialwinkel.UseCompatibleTextRendering = True
        '
        'lblHintergrundmaterial
        '
        Me.lblHintergrundmaterial.BackColor = System.Drawing.Color.Transparent
        Me.lblHintergrundmaterial.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblHintergrundmaterial.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblHintergrundmaterial.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblHintergrundmaterial.Location = New System.Drawing.Point(18, 67)
        Me.lblHintergrundmaterial.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblHintergrundmaterial.Name = "lblHintergrundmaterial"
        Me.lblHintergrundmaterial.Size = New System.Drawing.Size(185, 23)
        Me.lblHintergrundmaterial.TabIndex = 28
        Me.lblHintergrundmaterial.Text = "UnterMaterial  []"
        Me.lblHintergrundmaterial.TextKey = "UnterMaterial  []"
        Me.lblHintergrundmaterial.UseCompatibleTextRendering = True
        '
        'ctrlEinhoebnung
        '
        Me.ctrlEinhoebnung.Image = CType(resources.GetObject("ctrlEinhoebnung.Image"), System.Drawing.Image)
        Me.ctrlEinhoebnung.Location = New System.Drawing.Point(577, 125)
        Me.ctrlEinhoebnung.Name = "ctrlEinhoebnung"
        Me.ctrlEinhoebnung.Size = New System.Drawing.Size(55, 55)
        Me.ctrlEinhoebnung.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ctrlEinhoebnung.TabIndex = 23
        Me.ctrlEinhoebnung.TabStop = False
        '
        'cbxKinematik
        '
        Me.cbxKinematik.BackColor = System.Drawing.Color.White
        Me.cbxKinematik.BackColor = System.Drawing.Color.White
        Me.cbxKinematik.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxKinematik.DropDownWidth = 200
        Me.cbxKinematik.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.cbxKinematik.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxKinematik.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxKinematik.Location = New System.Drawing.Point(21, 94)
        Me.cbxKinematik.Name = "cbxKinematik"
        Me.cbxKinematik.Size = New System.Drawing.Size(313, 23)
        Me.cbxKinematik.Sorted = True
        Me.cbxKinematik.TabIndex = 31
        '
        'cmbMaterialwinkel
        '
        Me.cmbMaterialwinkel.BackColor = System.Drawing.Color.White
        Me.cmbMaterialwinkel.BackColor = System.Drawing.Color.White
        Me.cmbMaterialwinkel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMaterialwinkel.DropDownWidth = 200
        Me.cmbMaterialwinkel.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.cmbMaterialwinkel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cmbMaterialwinkel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cmbMaterialwinkel.Items.AddRange(New Object() {"", "", "", ""})
        Me.cmbMaterialwinkel.Location = New System.Drawing.Point(21, 153)
        Me.cmbMaterialwinkel.Name = "cmbMaterialwinkel"
        Me.cmbMaterialwinkel.Size = New System.Drawing.Size(313, 23)
        Me.cmbMaterialwinkel.Sorted = True
        Me.cmbMaterialwinkel.TabIndex = 35
        '
        'lblZusatzgewicht
        '
        Me.lblZusatzgewicht.BackColor = System.Drawing.Color.Transparent
        Me.lblZusatzgewicht.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblZusatzgewicht.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblZusatzgewicht.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblZusatzgewicht.Location = New System.Drawing.Point(18, 127)
        Me.lblZusatzgewicht.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblZusatzgewicht.Name = "lblZusatzgewicht"
        Me.lblZusatzgewicht.Size = New System.Drawing.Size(316, 23)
        Me.lblZusatzgewicht.TabIndex = 34
        Me.lblZusatzgewicht.Text = "Zusatzgewicht [N]:"
        Me.lblZusatzgewicht.TextKey = "Zusatzgewicht [N]:"
        Me.lblZusatzgewicht.UseCompatibleTextRendering = True
        '
        'cbxVorgabewinkel
        '
        Me.cbxVorgabewinkel.BackColor = System.Drawing.Color.White
        Me.cbxVorgabewinkel.BackColor = System.Drawing.Color.White
        Me.cbxVorgabewinkel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxVorgabewinkel.DropDownWidth = 200
        Me.cbxVorgabewinkel.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.cbxVorgabewinkel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxVorgabewinkel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxVorgabewinkel.Location = New System.Drawing.Point(352, 32)
        Me.cbxVorgabewinkel.Name = "cbxVorgabewinkel"
        Me.cbxVorgabewinkel.Size = New System.Drawing.Size(283, 23)
        Me.cbxVorgabewinkel.Sorted = True
        Me.cbxVorgabewinkel.TabIndex = 33
        '
        'lblVorgabewinkel
        '
        Me.lblVorgabewinkel.BackColor = System.Drawing.Color.Transparent
        Me.lblVorgabewinkel.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblVorgabewinkel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblVorgabewinkel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblVorgabewinkel.Location = New System.Drawing.Point(349, 5)
        Me.lblVorgabewinkel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblVorgabewinkel.Name = "lblVorgabewinkel"
        Me.lblVorgabewinkel.Size = New System.Drawing.Size(225, 23)
        Me.lblVorgabewinkel.TabIndex = 32
        Me.lblVorgabewinkel.Text = "Vorgabewinkel"
        Me.lblVorgabewinkel.TextKey = "Vorgabewinkel"
        Me.lblVorgabewinkel.UseCompatibleTextRendering = True
        '
        'ntxtAng
        '
        Me.ntxtAng.BackColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.ntxtAng.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ntxtAng.Font = New System.Drawing.Font("", 9.0!)
        Me.ntxtAng.ForeColor = System.Drawing.Color.White
        Me.ntxtAng.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.ntxtAng.Location = New System.Drawing.Point(580, 5)
        Me.ntxtAng.MaxAllowed = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.ntxtAng.Maximum = New Decimal(New Integer() {45, 0, 0, 0})
        Me.ntxtAng.MinAllowed = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.ntxtAng.Minimum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.ntxtAng.Name = "ntxtAng"
        Me.ntxtAng.Size = New System.Drawing.Size(41, 17)
        Me.ntxtAng.TabIndex = 41
        Me.ntxtAng.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.ntxtAng.Value = New Decimal(New Integer() {30, 0, 0, 0})
        '
        'lblEinheit
        '
        Me.lblEinheit.Location = New System.Drawing.Point(619, -3)
        Me.lblEinheit.Name = "lblEinheit"
        Me.lblEinheit.Size = New System.Drawing.Size(16, 22)
        Me.lblEinheit.TabIndex = 42
        Me.lblEinheit.Text = ""
        Me.lblEinheit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chbBereitPV
        '
        Me.chbBereitPV.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.chbBereitPV.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chbBereitPV.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.chbBereitPV.Location = New System.Drawing.Point(349, 125)
        Me.chbBereitPV.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.chbBereitPV.Name = "chbBereitPV"
        Me.chbBereitPV.Size = New System.Drawing.Size(222, 24)
        Me.chbBereitPV.TabIndex = 43
        Me.chbBereitPV.Text = ""
        Me.chbBereitPV.TextKey = ""
        Me.chbBereitPV.UseCompatibleTextRendering = True
        Me.chbBereitPV.UseVisualStyleBackColor = False
        Me.chbBereitPV.Visible = False
        '
        'cbxWindenergiebereich
        '
        Me.cbxWindenergiebereich.BackColor = System.Drawing.Color.White
        Me.cbxWindenergiebereich.BackColor = System.Drawing.Color.White
        Me.cbxWindenergiebereich.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxWindenergiebereich.DropDownWidth = 200
        Me.cbxWindenergiebereich.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.cbxWindenergiebereich.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxWindenergiebereich.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.cbxWindenergiebereich.Items.AddRange(New Object() {"", "", "", ""})
        Me.cbxWindenergiebereich.Location = New System.Drawing.Point(352, 151)
        Me.cbxWindenergiebereich.Name = "cbxWindenergiebereich"
        Me.cbxWindenergiebereich.Size = New System.Drawing.Size(74, 23)
        Me.cbxWindenergiebereich.Sorted = True
        Me.cbxWindenergiebereich.TabIndex = 47
        '
        'lblHinweisAzimutabweichung
        '
        Me.lblHinweisAzimutabweichung.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweisAzimutabweichung.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblHinweisAzimutabweichung.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblHinweisAzimutabweichung.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblHinweisAzimutabweichung.Location = New System.Drawing.Point(354, 5)
        Me.lblHinweisAzimutabweichung.Name = "lblHinweisAzimutabweichung"
        Me.lblHinweisAzimutabweichung.Size = New System.Drawing.Size(220, 86)
        Me.lblHinweisAzimutabweichung.TabIndex = 48
        Me.lblHinweisAzimutabweichung.Text = "+-2,5% Azimut Abweichung von Vorgabewinkel sind rechnerisch nicht zu berücksichti" & _
    "gen, wenn Kippachse parallel zum Trapezblechfirst ist."
        Me.lblHinweisAzimutabweichung.TextKey = "+-2,5% Azimut Abweichung von Vorgabewinkel sind rechnerisch nicht zu berücksichti" & _
    "gen, wenn Kippachse parallel zum Trapezblechfirst ist."
        Me.lblHinweisAzimutabweichung.UseCompatibleTextRendering = True
        Me.lblHinweisAzimutabweichung.Visible = False
        '
        'lblWindenergiebereich
        '
        Me.lblWindenergiebereich.AutoSize = True
        Me.lblWindenergiebereich.BackColor = System.Drawing.Color.Transparent
        Me.lblWindenergiebereich.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblWindenergiebereich.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblWindenergiebereich.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblWindenergiebereich.Location = New System.Drawing.Point(349, 131)
        Me.lblWindenergiebereich.Name = "lblWindenergiebereich"
        Me.lblWindenergiebereich.Size = New System.Drawing.Size(223, 18)
        Me.lblWindenergiebereich.TabIndex = 45
        Me.lblWindenergiebereich.Text = ""
        Me.lblWindenergiebereich.TextKey = ""
        Me.lblWindenergiebereich.UseCompatibleTextRendering = True
        '
        'chbHintergrundmaterial
        '
        Me.chbHintergrundmaterial.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.chbHintergrundmaterial.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chbHintergrundmaterial.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.chbHintergrundmaterial.Location = New System.Drawing.Point(215, 67)
        Me.chbHintergrundmaterial.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.chbHintergrundmaterial.Name = "chbHintergrundmaterial"
        Me.chbHintergrundmaterial.Size = New System.Drawing.Size(119, 24)
        Me.chbHintergrundmaterial.TabIndex = 30
        Me.chbHintergrundmaterial.Text = ""
        Me.chbHintergrundmaterial.TextKey = ""
        Me.chbHintergrundmaterial.UseCompatibleTextRendering = True
        Me.chbHintergrundmaterial.UseVisualStyleBackColor = False
        Me.chbHintergrundmaterial.Visible = False
        '
        'ptbSymbol
        '
        Me.ptbSymbol.Image = CType(resources.GetObject("ptbSymbol.Image"), System.Drawing.Image)
        Me.ptbSymbol.Location = New System.Drawing.Point(354, 0)
        Me.ptbSymbol.Name = "ptbSymbol"
        Me.ptbSymbol.Size = New System.Drawing.Size(280, 124)
        Me.ptbSymbol.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ptbSymbol.TabIndex = 26
        Me.ptbSymbol.TabStop = False
        '
        'grpKonfiguration
        '
        Me.grpKonfiguration.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.grpKonfiguration.Controls.Add(Me.ptbSymbol)
        Me.grpKonfiguration.Controls.Add(Me.ptbSymbol2)
        Me.grpKonfiguration.Controls.Add(Me.ptbSymbol3)
        Me.grpKonfiguration.Controls.Add(Me.ptbSymbol4)
        Me.grpKonfiguration.Controls.Add(Me.cbxGestellsystem)
        Me.grpKonfiguration.Controls.Add(Me.lblGestellsystem)
        Me.grpKonfiguration.Controls.Add(Me.ptbGestellsystem)
        Me.grpKonfiguration.Controls.Add(Me.lblBezeichnung)
        Me.grpKonfiguration.Controls.Add(Me.pnlKonfigurationContent)
        Me.grpKonfiguration.Controls.Add(Me.pnlMontageart)
        Me.grpKonfiguration.Controls.Add(Me.pnlKonfiguration)
        Me.grpKonfiguration.DrawBorder = True
        Me.grpKonfiguration.Location = New System.Drawing.Point(0, 0)
        Me.grpKonfiguration.Margin = New System.Windows.Forms.Padding(0)
        Me.grpKonfiguration.Name = "grpKonfiguration"
        Me.grpKonfiguration.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpKonfiguration.Size = New System.Drawing.Size(653, 365)
        Me.grpKonfiguration.TabIndex = 0
        Me.grpKonfiguration.Text = "grpKonfiguration"
        Me.grpKonfiguration.TextKey = ""
        '
        'pnlKonfiguration
        '
        Me.pnlKonfiguration.Controls.Add(Me.lblHinweis1)
        Me.pnlKonfiguration.Controls.Add(Me.radFaktorDachneigung)
        Me.pnlKonfiguration.Controls.Add(Me.radFaktorDachhoehe)
        Me.pnlKonfiguration.Controls.Add(Me.lblDachhakenmontage)
        Me.pnlKonfiguration.Controls.Add(Me.picDachhakenmontage)
        Me.pnlKonfiguration.Location = New System.Drawing.Point(0, 123)
        Me.pnlKonfiguration.Name = "pnlKonfiguration"
        Me.pnlKonfiguration.Size = New System.Drawing.Size(653, 242)
        Me.pnlKonfiguration.TabIndex = 24
        '
        'lblHinweis1
        '
        Me.lblHinweis1.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis1.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblHinweis1.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblHinweis1.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblHinweis1.Location = New System.Drawing.Point(18, 180)
        Me.lblHinweis1.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblHinweis1.Name = "lblHinweis1"
        Me.lblHinweis1.Size = New System.Drawing.Size(316, 55)
        Me.lblHinweis1.TabIndex = 30
        Me.lblHinweis1.Text = "Maximaler Nutzbarer Azimutbereich W90°-E90°."
        Me.lblHinweis1.TextKey = "Maximaler Nutzbarer Azimutbereich W90°-E90°."
        Me.lblHinweis1.UseCompatibleTextRendering = True
        '
        'radFaktorDachneigung
        '
        Me.radFaktorDachneigung.AutoSize = True
        Me.radFaktorDachneigung.Location = New System.Drawing.Point(76, 92)
        Me.radFaktorDachneigung.Name = "radFaktorDachneigung"
        Me.radFaktorDachneigung.Size = New System.Drawing.Size(44, 17)
        Me.radFaktorDachneigung.TabIndex = 29
        Me.radFaktorDachneigung.Text = ""
        Me.radFaktorDachneigung.UseVisualStyleBackColor = True
        '
        'radFaktorDachhoehe
        '
        Me.radFaktorDachhoehe.AutoSize = True
        Me.radFaktorDachhoehe.Checked = True
        Me.radFaktorDachhoehe.Location = New System.Drawing.Point(23, 92)
        Me.radFaktorDachhoehe.Name = "radFaktorDachhoehe"
        Me.radFaktorDachhoehe.Size = New System.Drawing.Size(44, 17)
        Me.radFaktorDachhoehe.TabIndex = 28
        Me.radFaktorDachhoehe.TabStop = True
        Me.radFaktorDachhoehe.Text = ""
        Me.radFaktorDachhoehe.UseVisualStyleBackColor = True
        '
        'lblDachhakenmontage
        '
        Me.lblDachhakenmontage.BackColor = System.Drawing.Color.Transparent
        Me.lblDachhakenmontage.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblDachhakenmontage.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblDachhakenmontage.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblDachhakenmontage.Location = New System.Drawing.Point(20, 66)
        Me.lblDachhakenmontage.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblDachhakenmontage.Name = "lblDachhakenmontage"
        Me.lblDachhakenmontage.Size = New System.Drawing.Size(316, 23)
        Me.lblDachhakenmontage.TabIndex = 27
        Me.lblDachhakenmontage.Text = "Dachhakenmontage"
        Me.lblDachhakenmontage.TextKey = "Dachhakenmontage"
        Me.lblDachhakenmontage.UseCompatibleTextRendering = True
        '
        'picDachhakenmontage
        '
        Me.picDachhakenmontage.Image = CType(resources.GetObject("picDachhakenmontage.Image"), System.Drawing.Image)
        Me.picDachhakenmontage.Location = New System.Drawing.Point(355, 22)
        Me.picDachhakenmontage.Name = "picDachhakenmontage"
        Me.picDachhakenmontage.Size = New System.Drawing.Size(280, 210)
        Me.picDachhakenmontage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.picDachhakenmontage.TabIndex = 26
        Me.picDachhakenmontage.TabStop = False
        '
        'pnlMontageart
        '
        Me.pnlMontageart.Controls.Add(Me.lblHinweis2)
        Me.pnlMontageart.Controls.Add(Me.lblRdImpliziteAuflast)
        Me.pnlMontageart.Controls.Add(Me.rdoMontageartFuss)
        Me.pnlMontageart.Controls.Add(Me.lblMontageart)
        Me.pnlMontageart.Location = New System.Drawing.Point(0, 123)
        Me.pnlMontageart.Name = "pnlMontageart"
        Me.pnlMontageart.Size = New System.Drawing.Size(653, 242)
        Me.pnlMontageart.TabIndex = 24
        '
        'lblHinweis2
        '
        Me.lblHinweis2.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis2.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblHinweis2.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblHinweis2.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblHinweis2.Location = New System.Drawing.Point(18, 180)
        Me.lblHinweis2.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblHinweis2.Name = "lblHinweis2"
        Me.lblHinweis2.Size = New System.Drawing.Size(316, 55)
        Me.lblHinweis2.TabIndex = 30
        Me.lblHinweis2.Text = "Maximaler Nutzbarer Azimutbereich W90°-E90°."
        Me.lblHinweis2.TextKey = "Maximaler Nutzbarer Azimutbereich W90°-E90°."
        Me.lblHinweis2.UseCompatibleTextRendering = True
        '
        'lblRdImpliziteAuflast
        '
        Me.lblRdImpliziteAuflast.AutoSize = True
        Me.lblRdImpliziteAuflast.Location = New System.Drawing.Point(76, 92)
        Me.lblRdImpliziteAuflast.Name = "lblRdImpliziteAuflast"
        Me.lblRdImpliziteAuflast.Size = New System.Drawing.Size(44, 17)
        Me.lblRdImpliziteAuflast.TabIndex = 29
        Me.lblRdImpliziteAuflast.Text = ""
        Me.lblRdImpliziteAuflast.UseVisualStyleBackColor = True
        '
        'rdoMontageartFuss
        '
        Me.rdoMontageartFuss.AutoSize = True
        Me.rdoMontageartFuss.Checked = True
        Me.rdoMontageartFuss.Location = New System.Drawing.Point(23, 92)
        Me.rdoMontageartFuss.Name = "rdoMontageartFuss"
        Me.rdoMontageartFuss.Size = New System.Drawing.Size(44, 17)
        Me.rdoMontageartFuss.TabIndex = 28
        Me.rdoMontageartFuss.TabStop = True
        Me.rdoMontageartFuss.Text = ""
        Me.rdoMontageartFuss.UseVisualStyleBackColor = True
        '
        'lblMontageart
        '
        Me.lblMontageart.BackColor = System.Drawing.Color.Transparent
        Me.lblMontageart.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblMontageart.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblMontageart.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblMontageart.Location = New System.Drawing.Point(20, 66)
        Me.lblMontageart.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblMontageart.Name = "lblMontageart"
        Me.lblMontageart.Size = New System.Drawing.Size(316, 23)
        Me.lblMontageart.TabIndex = 27
        Me.lblMontageart.Text = "Montageart :"
        Me.lblMontageart.TextKey = "Montageart :"
        Me.lblMontageart.UseCompatibleTextRendering = True
        '
        'lblBezeichnung
        '
        Me.lblBezeichnung.BackColor = System.Drawing.Color.Transparent
        Me.lblBezeichnung.Font = New System.Drawing.Font("Arial Narrow", 9.0!)
        Me.lblBezeichnung.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblBezeichnung.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.lblBezeichnung.Location = New System.Drawing.Point(20, 89)
        Me.lblBezeichnung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblBezeichnung.Name = "lblBezeichnung"
        Me.lblBezeichnung.Size = New System.Drawing.Size(316, 23)
        Me.lblBezeichnung.TabIndex = 20
        Me.lblBezeichnung.Text = "lblBezeichnung"
        Me.lblBezeichnung.TextKey = "lblBezeichnung"
        Me.lblBezeichnung.UseCompatibleTextRendering = True
        '
        'ptbGestellsystem
        '
        Me.ptbGestellsystem.Location = New System.Drawing.Point(352, 1)
        Me.ptbGestellsystem.Name = "ptbGestellsystem"
        Me.ptbGestellsystem.Size = New System.Drawing.Size(285, 123)
        Me.ptbGestellsystem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.ptbGestellsystem.TabIndex = 1
        Me.ptbGestellsystem.TabStop = False
        '
        'ptbSymbol4
        '
        Me.ptbSymbol4.Image = CType(resources.GetObject("ptbSymbol4.Image"), System.Drawing.Image)
        Me.ptbSymbol4.Location = New System.Drawing.Point(354, 0)
        Me.ptbSymbol4.Name = "ptbSymbol4"
        Me.ptbSymbol4.Size = New System.Drawing.Size(280, 124)
        Me.ptbSymbol4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ptbSymbol4.TabIndex = 25
        Me.ptbSymbol4.TabStop = False
        '
        'ptbSymbol3
        '
        Me.ptbSymbol3.Image = CType(resources.GetObject("ptbSymbol3.Image"), System.Drawing.Image)
        Me.ptbSymbol3.Location = New System.Drawing.Point(354, 0)
        Me.ptbSymbol3.Name = "ptbSymbol3"
        Me.ptbSymbol3.Size = New System.Drawing.Size(280, 124)
        Me.ptbSymbol3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ptbSymbol3.TabIndex = 25
        Me.ptbSymbol3.TabStop = False
        '
        'ptbSymbol2
        '
        Me.ptbSymbol2.Image = CType(resources.GetObject("ptbSymbol2.Image"), System.Drawing.Image)
        Me.ptbSymbol2.Location = New System.Drawing.Point(354, 0)
        Me.ptbSymbol2.Name = "ptbSymbol2"
        Me.ptbSymbol2.Size = New System.Drawing.Size(280, 124)
        Me.ptbSymbol2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ptbSymbol2.TabIndex = 25
        Me.ptbSymbol2.TabStop = False
        '
        'ctrlGestellsystem
        '
        Me.ctrlGestellsystem.AutoSize = True
        Me.ctrlGestellsystem.Azimut = 0.0R
        Me.ctrlGestellsystem.Datenquelle = Nothing
        Me.ctrlGestellsystem.FixZSystem = Global.PVscout.Gestellsystem.Calnovia.FixZParameter.System.FixZ7
        Me.ctrlGestellsystem.Location = New System.Drawing.Point(352, 1)
        Me.ctrlGestellsystem.Modulneigung = 0.0R
        Me.ctrlGestellsystem.Name = "ctrlGestellsystem"
        Me.ctrlGestellsystem.Size = New System.Drawing.Size(285, 150)
        Me.ctrlGestellsystem.Stuetzweite = 0.0R
        Me.ctrlGestellsystem.TabIndex = 1
        Me.ctrlGestellsystem.TabStop = False
        Me.ctrlGestellsystem.Text = Nothing
        Me.ctrlGestellsystem.Visible = False
        '
        'UserGestellsystemCalnovia
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpKonfiguration)
        Me.Name = "UserGestellsystemCalnovia"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.Text = ""
        Me.pnlKonfigurationContent.ResumeLayout(False)
        Me.pnlKonfigurationContent.PerformLayout()
        CType(Me.ctrlLastenteiler, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctrlZusatzoption, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ctrlEinhoebnung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ntxtAng, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ptbSymbol, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpKonfiguration.ResumeLayout(False)
        Me.pnlKonfiguration.ResumeLayout(False)
        Me.pnlKonfiguration.PerformLayout()
        CType(Me.picDachhakenmontage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlMontageart.ResumeLayout(False)
        Me.pnlMontageart.PerformLayout()
        CType(Me.ptbGestellsystem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ptbSymbol4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ptbSymbol3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ptbSymbol2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
