Partial Public Class UserVerbrauch
    Inherits Galnelio.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserVerbrauch))
        Me.pnVergleich = New Galnelio.Controls.Panel()
        Me.cbVergleichZeile2 = New Galnelio.Controls.ComboBoxLanguage()
        Me.lbVergleichZeile2 = New Galnelio.Controls.LabelLanguage()
        Me.cbVergleichZeile1 = New Galnelio.Controls.ComboBoxLanguage()
        Me.lbVergleichZeile1 = New Galnelio.Controls.LabelLanguage()
        Me.btVergleichInfo = New Galnelio.Controls.ButtonLanguage()
        Me.cbIndividuellZeile2 = New Galnelio.Controls.ComboBoxLanguage()
        Me.lbIndividuellZeile2 = New Galnelio.Controls.LabelLanguage()
        Me.lbAuswahl = New Galnelio.Controls.LabelLanguage()
        Me.teVerbrauchJahr = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.pnIndividuell = New Galnelio.Controls.Panel()
        Me.teIndividuellBezeichnung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.btIndividuellInfo = New Galnelio.Controls.ButtonLanguage()
        Me.btIndividuellBearbeiten = New Galnelio.Controls.ButtonLanguage()
        Me.pnDetailKopf = New Galnelio.Controls.Panel()
        Me.lbDetailTitel = New Galnelio.Controls.Label()
        Me.pnDetail = New Galnelio.Controls.Panel()
        Me.pnDetailNavigation = New Galnelio.Controls.Panel()
        Me.btDetailUebernehmen = New Galnelio.Controls.ButtonLanguage()
        Me.dtpDetailDatum = New System.Windows.Forms.DateTimePicker()
        Me.btDetailZurueck = New Galnelio.Controls.ButtonLanguage()
        Me.btDetailVor = New Galnelio.Controls.ButtonLanguage()
        Me.pnVerbrauchQuelle = New Galnelio.Controls.Panel()
        Me.radioVerbrauchQuelle1 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.nudVerbrauchQuelle1 = New Galnelio.Controls.NumericUpDown()
        Me.lbVerbrauchQuelleEinheit1 = New Galnelio.Controls.LabelLanguage()
        Me.btVerbrauchQuelleInfo1 = New Galnelio.Controls.ButtonLanguage()
        Me.radioVerbrauchQuelle2 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.nudVerbrauchQuelle2 = New Galnelio.Controls.NumericUpDown()
        Me.lbVerbrauchQuelleEinheit2 = New Galnelio.Controls.LabelLanguage()
        Me.btVerbrauchQuelleInfo2 = New Galnelio.Controls.ButtonLanguage()
        Me.btOptionInfo = New Galnelio.Controls.ButtonLanguage()
        Me.cbAuswahl = New Galnelio.Controls.ComboBoxLanguage()
        Me.chkOption = New Galnelio.Controls.CheckBoxLanguage()
        Me.pnVergleich.SuspendLayout()
        Me.pnIndividuell.SuspendLayout()
        Me.pnDetailKopf.SuspendLayout()
        Me.pnDetail.SuspendLayout()
        Me.pnDetailNavigation.SuspendLayout()
        Me.pnVerbrauchQuelle.SuspendLayout()
        CType(Me.nudVerbrauchQuelle1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudVerbrauchQuelle2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnVergleich
        '
        Me.pnVergleich.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnVergleich.BackColor = System.Drawing.Color.Transparent
        Me.pnVergleich.BackColor = System.Drawing.Color.Transparent
        Me.pnVergleich.Controls.Add(Me.cbVergleichZeile2)
        Me.pnVergleich.Controls.Add(Me.lbVergleichZeile2)
        Me.pnVergleich.Controls.Add(Me.cbVergleichZeile1)
        Me.pnVergleich.Controls.Add(Me.lbVergleichZeile1)
        Me.pnVergleich.Controls.Add(Me.btVergleichInfo)
        Me.pnVergleich.Location = New System.Drawing.Point(3, 25)
        Me.pnVergleich.Name = "pnVergleich"
        Me.pnVergleich.Size = New System.Drawing.Size(732, 100)
        Me.pnVergleich.TabIndex = 2
        '
        'cbVergleichZeile2
        '
        Me.cbVergleichZeile2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbVergleichZeile2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbVergleichZeile2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVergleichZeile2.DropDownWidth = 120
        Me.cbVergleichZeile2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.cbVergleichZeile2.ForeColor = System.Drawing.Color.White
        Me.cbVergleichZeile2.ForeColor = System.Drawing.Color.White
        Me.cbVergleichZeile2.Items.AddRange(New Object() {""})
        Me.cbVergleichZeile2.Location = New System.Drawing.Point(428, 25)
        Me.cbVergleichZeile2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cbVergleichZeile2.Name = "cbVergleichZeile2"
        Me.cbVergleichZeile2.Size = New System.Drawing.Size(120, 22)
        Me.cbVergleichZeile2.TabIndex = 2
        '
        'lbVergleichZeile2
        '
        Me.lbVergleichZeile2.BackColor = System.Drawing.Color.Transparent
        Me.lbVergleichZeile2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lbVergleichZeile2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbVergleichZeile2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbVergleichZeile2.Location = New System.Drawing.Point(20, 25)
        Me.lbVergleichZeile2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lbVergleichZeile2.Name = "lbVergleichZeile2"
        Me.lbVergleichZeile2.Size = New System.Drawing.Size(208, 23)
        Me.lbVergleichZeile2.TabIndex = 1
        Me.lbVergleichZeile2.Text = ""
        Me.lbVergleichZeile2.TextKey = ""
        Me.lbVergleichZeile2.UseCompatibleTextRendering = True
        '
        'cbVergleichZeile1
        '
        Me.cbVergleichZeile1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbVergleichZeile1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbVergleichZeile1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVergleichZeile1.DropDownWidth = 120
        Me.cbVergleichZeile1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.cbVergleichZeile1.ForeColor = System.Drawing.Color.White
        Me.cbVergleichZeile1.ForeColor = System.Drawing.Color.White
        Me.cbVergleichZeile1.Items.AddRange(New Object() {""})
        Me.cbVergleichZeile1.Location = New System.Drawing.Point(428, 0)
        Me.cbVergleichZeile1.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cbVergleichZeile1.Name = "cbVergleichZeile1"
        Me.cbVergleichZeile1.Size = New System.Drawing.Size(120, 22)
        Me.cbVergleichZeile1.TabIndex = 2
        '
        'lbVergleichZeile1
        '
        Me.lbVergleichZeile1.BackColor = System.Drawing.Color.Transparent
        Me.lbVergleichZeile1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lbVergleichZeile1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbVergleichZeile1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbVergleichZeile1.Location = New System.Drawing.Point(20, 0)
        Me.lbVergleichZeile1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lbVergleichZeile1.Name = "lbVergleichZeile1"
        Me.lbVergleichZeile1.Size = New System.Drawing.Size(208, 23)
        Me.lbVergleichZeile1.TabIndex = 1
        Me.lbVergleichZeile1.Text = ""
        Me.lbVergleichZeile1.TextKey = ""
        Me.lbVergleichZeile1.UseCompatibleTextRendering = True
        '
        'btVergleichInfo
        '
        Me.btVergleichInfo.AllowTranslation = True
        Me.btVergleichInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btVergleichInfo.BackgroundImage = CType(resources.GetObject("btVergleichInfo.BackgroundImage"), System.Drawing.Image)
        Me.btVergleichInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btVergleichInfo.DrawFocusRectangle = False
        Me.btVergleichInfo.ForeColor = System.Drawing.Color.White
        Me.btVergleichInfo.Location = New System.Drawing.Point(590, 0)
        Me.btVergleichInfo.Name = "btVergleichInfo"
        Me.btVergleichInfo.PressedImage = Nothing
        Me.btVergleichInfo.RolloverImage = Nothing
        Me.btVergleichInfo.SelectedImage = Nothing
        Me.btVergleichInfo.Size = New System.Drawing.Size(27, 22)
        Me.btVergleichInfo.TabIndex = 43
        Me.btVergleichInfo.Text = ""
        '
        'cbIndividuellZeile2
        '
        Me.cbIndividuellZeile2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbIndividuellZeile2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbIndividuellZeile2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbIndividuellZeile2.DropDownWidth = 120
        Me.cbIndividuellZeile2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.cbIndividuellZeile2.ForeColor = System.Drawing.Color.White
        Me.cbIndividuellZeile2.ForeColor = System.Drawing.Color.White
        Me.cbIndividuellZeile2.Items.AddRange(New Object() {""})
        Me.cbIndividuellZeile2.Location = New System.Drawing.Point(428, 25)
        Me.cbIndividuellZeile2.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cbIndividuellZeile2.Name = "cbIndividuellZeile2"
        Me.cbIndividuellZeile2.Size = New System.Drawing.Size(120, 22)
        Me.cbIndividuellZeile2.TabIndex = 2
        '
        'lbIndividuellZeile2
        '
        Me.lbIndividuellZeile2.BackColor = System.Drawing.Color.Transparent
        Me.lbIndividuellZeile2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lbIndividuellZeile2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbIndividuellZeile2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbIndividuellZeile2.Location = New System.Drawing.Point(20, 25)
        Me.lbIndividuellZeile2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lbIndividuellZeile2.Name = "lbIndividuellZeile2"
        Me.lbIndividuellZeile2.Size = New System.Drawing.Size(208, 23)
        Me.lbIndividuellZeile2.TabIndex = 1
        Me.lbIndividuellZeile2.Text = ""
        Me.lbIndividuellZeile2.TextKey = ""
        Me.lbIndividuellZeile2.UseCompatibleTextRendering = True
        '
        'lbAuswahl
        '
        Me.lbAuswahl.BackColor = System.Drawing.Color.Transparent
        Me.lbAuswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lbAuswahl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbAuswahl.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbAuswahl.Location = New System.Drawing.Point(25, 0)
        Me.lbAuswahl.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lbAuswahl.Name = "lbAuswahl"
        Me.lbAuswahl.Size = New System.Drawing.Size(208, 23)
        Me.lbAuswahl.TabIndex = 1
        Me.lbAuswahl.Text = ""
        Me.lbAuswahl.TextKey = ""
        Me.lbAuswahl.UseCompatibleTextRendering = True
        '
        'teVerbrauchJahr
        '
        Me.teVerbrauchJahr.AbstandDescription = 0
        Me.teVerbrauchJahr.AbstandValue = 23
        Me.teVerbrauchJahr.AllowTranslation = True
        Me.teVerbrauchJahr.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.teVerbrauchJahr.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.teVerbrauchJahr.CheckMinMaxValue = True
        Me.teVerbrauchJahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.teVerbrauchJahr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.teVerbrauchJahr.FrameColor = System.Drawing.Color.White
        Me.teVerbrauchJahr.GroupSeparator = True
        Me.teVerbrauchJahr.Location = New System.Drawing.Point(23, 75)
        Me.teVerbrauchJahr.LocationValue = New System.Drawing.Point(0, 1)
        Me.teVerbrauchJahr.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.teVerbrauchJahr.MaxLength = 15
        Me.teVerbrauchJahr.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.teVerbrauchJahr.Name = "teVerbrauchJahr"
        Me.teVerbrauchJahr.NoBorder = True
        Me.teVerbrauchJahr.PasswordChar = ChrW(0)
        Me.teVerbrauchJahr.Size = New System.Drawing.Size(568, 23)
        Me.teVerbrauchJahr.TabIndex = 1
        Me.teVerbrauchJahr.Text = Nothing
        Me.teVerbrauchJahr.TextDescription = ""
        Me.teVerbrauchJahr.TextUnit = ""
        Me.teVerbrauchJahr.TextValue = ""
        Me.teVerbrauchJahr.ValueMask = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
        Me.teVerbrauchJahr.WidthDescription = 408
        Me.teVerbrauchJahr.WidthUnit = 40
        Me.teVerbrauchJahr.WidthValue = 120
        '
        'pnIndividuell
        '
        Me.pnIndividuell.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnIndividuell.BackColor = System.Drawing.Color.Transparent
        Me.pnIndividuell.BackColor = System.Drawing.Color.Transparent
        Me.pnIndividuell.Controls.Add(Me.teIndividuellBezeichnung)
        Me.pnIndividuell.Controls.Add(Me.btIndividuellInfo)
        Me.pnIndividuell.Controls.Add(Me.cbIndividuellZeile2)
        Me.pnIndividuell.Controls.Add(Me.lbIndividuellZeile2)
        Me.pnIndividuell.Controls.Add(Me.btIndividuellBearbeiten)
        Me.pnIndividuell.Location = New System.Drawing.Point(3, 25)
        Me.pnIndividuell.Name = "pnIndividuell"
        Me.pnIndividuell.Size = New System.Drawing.Size(732, 93)
        Me.pnIndividuell.TabIndex = 3
        '
        'teIndividuellBezeichnung
        '
        Me.teIndividuellBezeichnung.AbstandDescription = 0
        Me.teIndividuellBezeichnung.AbstandValue = 23
        Me.teIndividuellBezeichnung.AllowTranslation = True
        Me.teIndividuellBezeichnung.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.teIndividuellBezeichnung.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.teIndividuellBezeichnung.DescriptionAutoSize = False
        Me.teIndividuellBezeichnung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.teIndividuellBezeichnung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.teIndividuellBezeichnung.FrameColor = System.Drawing.Color.White
        Me.teIndividuellBezeichnung.Location = New System.Drawing.Point(20, 0)
        Me.teIndividuellBezeichnung.LocationValue = New System.Drawing.Point(0, 1)
        Me.teIndividuellBezeichnung.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.teIndividuellBezeichnung.Name = "teIndividuellBezeichnung"
        Me.teIndividuellBezeichnung.NoBorder = True
        Me.teIndividuellBezeichnung.PasswordChar = ChrW(0)
        Me.teIndividuellBezeichnung.Size = New System.Drawing.Size(528, 23)
        Me.teIndividuellBezeichnung.TabIndex = 1
        Me.teIndividuellBezeichnung.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.teIndividuellBezeichnung.Text = Nothing
        Me.teIndividuellBezeichnung.TextDescription = ""
        Me.teIndividuellBezeichnung.TextUnit = ""
        Me.teIndividuellBezeichnung.TextValue = ""
        Me.teIndividuellBezeichnung.WidthDescription = 408
        Me.teIndividuellBezeichnung.WidthUnit = 0
        Me.teIndividuellBezeichnung.WidthValue = 120
        '
        'btIndividuellInfo
        '
        Me.btIndividuellInfo.AllowTranslation = True
        Me.btIndividuellInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btIndividuellInfo.BackgroundImage = CType(resources.GetObject("btIndividuellInfo.BackgroundImage"), System.Drawing.Image)
        Me.btIndividuellInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btIndividuellInfo.DrawFocusRectangle = False
        Me.btIndividuellInfo.ForeColor = System.Drawing.Color.White
        Me.btIndividuellInfo.Location = New System.Drawing.Point(590, 0)
        Me.btIndividuellInfo.Name = "btIndividuellInfo"
        Me.btIndividuellInfo.PressedImage = Nothing
        Me.btIndividuellInfo.RolloverImage = Nothing
        Me.btIndividuellInfo.SelectedImage = Nothing
        Me.btIndividuellInfo.Size = New System.Drawing.Size(27, 22)
        Me.btIndividuellInfo.TabIndex = 2
        Me.btIndividuellInfo.Text = ""
        Me.btIndividuellInfo.ToolTipText = ""
        '
        'btIndividuellBearbeiten
        '
        Me.btIndividuellBearbeiten.AllowTranslation = True
        Me.btIndividuellBearbeiten.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btIndividuellBearbeiten.BackgroundImage = CType(resources.GetObject("btIndividuellBearbeiten.BackgroundImage"), System.Drawing.Image)
        Me.btIndividuellBearbeiten.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btIndividuellBearbeiten.DrawFocusRectangle = False
        Me.btIndividuellBearbeiten.ForeColor = System.Drawing.Color.White
        Me.btIndividuellBearbeiten.Location = New System.Drawing.Point(590, 25)
        Me.btIndividuellBearbeiten.Name = "btIndividuellBearbeiten"
        Me.btIndividuellBearbeiten.PressedImage = Nothing
        Me.btIndividuellBearbeiten.RolloverImage = Nothing
        Me.btIndividuellBearbeiten.SelectedImage = Nothing
        Me.btIndividuellBearbeiten.Size = New System.Drawing.Size(118, 22)
        Me.btIndividuellBearbeiten.TabIndex = 43
        Me.btIndividuellBearbeiten.Text = ""
        Me.btIndividuellBearbeiten.ToolTipText = ""
        '
        'pnDetailKopf
        '
        Me.pnDetailKopf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnDetailKopf.BackColor = System.Drawing.Color.Transparent
        Me.pnDetailKopf.BackColor = System.Drawing.Color.Transparent
        Me.pnDetailKopf.Controls.Add(Me.lbDetailTitel)
        Me.pnDetailKopf.Location = New System.Drawing.Point(0, 0)
        Me.pnDetailKopf.Name = "pnDetailKopf"
        Me.pnDetailKopf.Size = New System.Drawing.Size(730, 235)
        Me.pnDetailKopf.TabIndex = 2
        '
        'lbDetailTitel
        '
        Me.lbDetailTitel.AutoSize = True
        Me.lbDetailTitel.BackColor = System.Drawing.Color.Transparent
        Me.lbDetailTitel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lbDetailTitel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbDetailTitel.Location = New System.Drawing.Point(3, 2)
        Me.lbDetailTitel.Name = "lbDetailTitel"
        Me.lbDetailTitel.Size = New System.Drawing.Size(107, 19)
        Me.lbDetailTitel.TabIndex = 5
        Me.lbDetailTitel.Text = ""
        Me.lbDetailTitel.UseCompatibleTextRendering = True
        '
        'pnDetail
        '
        Me.pnDetail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnDetail.BackColor = System.Drawing.Color.Transparent
        Me.pnDetail.BackColor = System.Drawing.Color.Transparent
        Me.pnDetail.Controls.Add(Me.pnDetailKopf)
        Me.pnDetail.Controls.Add(Me.pnDetailNavigation)
        Me.pnDetail.Location = New System.Drawing.Point(3, 200)
        Me.pnDetail.Name = "pnDetail"
        Me.pnDetail.Size = New System.Drawing.Size(730, 310)
        Me.pnDetail.TabIndex = 2
        Me.pnDetail.Visible = False
        '
        'pnDetailNavigation
        '
        Me.pnDetailNavigation.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnDetailNavigation.BackColor = System.Drawing.Color.Transparent
        Me.pnDetailNavigation.BackColor = System.Drawing.Color.Transparent
        Me.pnDetailNavigation.Controls.Add(Me.btDetailUebernehmen)
        Me.pnDetailNavigation.Controls.Add(Me.dtpDetailDatum)
        Me.pnDetailNavigation.Controls.Add(Me.btDetailZurueck)
        Me.pnDetailNavigation.Controls.Add(Me.btDetailVor)
        Me.pnDetailNavigation.Location = New System.Drawing.Point(152, 241)
        Me.pnDetailNavigation.Name = "pnDetailNavigation"
        Me.pnDetailNavigation.Size = New System.Drawing.Size(413, 66)
        Me.pnDetailNavigation.TabIndex = 7
        '
        'btDetailUebernehmen
        '
        Me.btDetailUebernehmen.AllowTranslation = True
        Me.btDetailUebernehmen.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btDetailUebernehmen.BackgroundImage = CType(resources.GetObject("btDetailUebernehmen.BackgroundImage"), System.Drawing.Image)
        Me.btDetailUebernehmen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btDetailUebernehmen.DrawFocusRectangle = False
        Me.btDetailUebernehmen.ForeColor = System.Drawing.Color.White
        Me.btDetailUebernehmen.Location = New System.Drawing.Point(3, 31)
        Me.btDetailUebernehmen.Name = "btDetailUebernehmen"
        Me.btDetailUebernehmen.PressedImage = Nothing
        Me.btDetailUebernehmen.RolloverImage = Nothing
        Me.btDetailUebernehmen.SelectedImage = Nothing
        Me.btDetailUebernehmen.Size = New System.Drawing.Size(276, 23)
        Me.btDetailUebernehmen.TabIndex = 6
        Me.btDetailUebernehmen.Text = ""
        '
        'dtpDetailDatum
        '
        Me.dtpDetailDatum.Location = New System.Drawing.Point(41, 5)
        Me.dtpDetailDatum.Name = "dtpDetailDatum"
        Me.dtpDetailDatum.Size = New System.Drawing.Size(200, 20)
        Me.dtpDetailDatum.TabIndex = 3
        '
        'btDetailZurueck
        '
        Me.btDetailZurueck.AllowTranslation = True
        Me.btDetailZurueck.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btDetailZurueck.BackgroundImage = CType(resources.GetObject("btDetailZurueck.BackgroundImage"), System.Drawing.Image)
        Me.btDetailZurueck.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btDetailZurueck.DrawFocusRectangle = False
        Me.btDetailZurueck.ForeColor = System.Drawing.Color.White
        Me.btDetailZurueck.Location = New System.Drawing.Point(3, 2)
        Me.btDetailZurueck.Name = "btDetailZurueck"
        Me.btDetailZurueck.PressedImage = Nothing
        Me.btDetailZurueck.RolloverImage = Nothing
        Me.btDetailZurueck.SelectedImage = Nothing
        Me.btDetailZurueck.Size = New System.Drawing.Size(32, 23)
        Me.btDetailZurueck.TabIndex = 5
        Me.btDetailZurueck.Text = ""
        '
        'btDetailVor
        '
        Me.btDetailVor.AllowTranslation = True
        Me.btDetailVor.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btDetailVor.BackgroundImage = CType(resources.GetObject("btDetailVor.BackgroundImage"), System.Drawing.Image)
        Me.btDetailVor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btDetailVor.DrawFocusRectangle = False
        Me.btDetailVor.ForeColor = System.Drawing.Color.White
        Me.btDetailVor.Location = New System.Drawing.Point(247, 2)
        Me.btDetailVor.Name = "btDetailVor"
        Me.btDetailVor.PressedImage = Nothing
        Me.btDetailVor.RolloverImage = Nothing
        Me.btDetailVor.SelectedImage = Nothing
        Me.btDetailVor.Size = New System.Drawing.Size(32, 23)
        Me.btDetailVor.TabIndex = 4
        Me.btDetailVor.Text = ""
        '
        'pnVerbrauchQuelle
        '
        Me.pnVerbrauchQuelle.BackColor = System.Drawing.Color.Transparent
        Me.pnVerbrauchQuelle.BackColor = System.Drawing.Color.Transparent
        Me.pnVerbrauchQuelle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pnVerbrauchQuelle.Controls.Add(Me.radioVerbrauchQuelle1)
        Me.pnVerbrauchQuelle.Controls.Add(Me.nudVerbrauchQuelle1)
        Me.pnVerbrauchQuelle.Controls.Add(Me.lbVerbrauchQuelleEinheit1)
        Me.pnVerbrauchQuelle.Controls.Add(Me.btVerbrauchQuelleInfo1)
        Me.pnVerbrauchQuelle.Controls.Add(Me.radioVerbrauchQuelle2)
        Me.pnVerbrauchQuelle.Controls.Add(Me.nudVerbrauchQuelle2)
        Me.pnVerbrauchQuelle.Controls.Add(Me.lbVerbrauchQuelleEinheit2)
        Me.pnVerbrauchQuelle.Controls.Add(Me.btVerbrauchQuelleInfo2)
        Me.pnVerbrauchQuelle.Location = New System.Drawing.Point(3, 100)
        Me.pnVerbrauchQuelle.Name = "pnVerbrauchQuelle"
        Me.pnVerbrauchQuelle.Size = New System.Drawing.Size(708, 47)
        Me.pnVerbrauchQuelle.TabIndex = 2
        '
        'radioVerbrauchQuelle1
        '
        Me.radioVerbrauchQuelle1.AutoSize = True
        Me.radioVerbrauchQuelle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.radioVerbrauchQuelle1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.radioVerbrauchQuelle1.Location = New System.Drawing.Point(20, 0)
        Me.radioVerbrauchQuelle1.Name = "radioVerbrauchQuelle1"
        Me.radioVerbrauchQuelle1.Size = New System.Drawing.Size(183, 18)
        Me.radioVerbrauchQuelle1.TabIndex = 0
        Me.radioVerbrauchQuelle1.TabStop = True
        Me.radioVerbrauchQuelle1.Text = ""
        Me.radioVerbrauchQuelle1.TextKey = ""
        Me.radioVerbrauchQuelle1.UseVisualStyleBackColor = True
        '
        'nudVerbrauchQuelle1
        '
        Me.nudVerbrauchQuelle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.nudVerbrauchQuelle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.nudVerbrauchQuelle1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudVerbrauchQuelle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.nudVerbrauchQuelle1.ForeColor = System.Drawing.Color.White
        Me.nudVerbrauchQuelle1.Location = New System.Drawing.Point(428, 0)
        Me.nudVerbrauchQuelle1.Name = "nudVerbrauchQuelle1"
        Me.nudVerbrauchQuelle1.Size = New System.Drawing.Size(120, 21)
        Me.nudVerbrauchQuelle1.TabIndex = 5
        Me.nudVerbrauchQuelle1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbVerbrauchQuelleEinheit1
        '
        Me.lbVerbrauchQuelleEinheit1.BackColor = System.Drawing.Color.Transparent
        Me.lbVerbrauchQuelleEinheit1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lbVerbrauchQuelleEinheit1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbVerbrauchQuelleEinheit1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbVerbrauchQuelleEinheit1.Location = New System.Drawing.Point(552, 0)
        Me.lbVerbrauchQuelleEinheit1.Margin = New System.Windows.Forms.Padding(2)
        Me.lbVerbrauchQuelleEinheit1.Name = "lbVerbrauchQuelleEinheit1"
        Me.lbVerbrauchQuelleEinheit1.Size = New System.Drawing.Size(35, 23)
        Me.lbVerbrauchQuelleEinheit1.TabIndex = 1
        Me.lbVerbrauchQuelleEinheit1.Text = ""
        Me.lbVerbrauchQuelleEinheit1.TextKey = ""
        Me.lbVerbrauchQuelleEinheit1.UseCompatibleTextRendering = True
        '
        'btVerbrauchQuelleInfo1
        '
        Me.btVerbrauchQuelleInfo1.AllowTranslation = True
        Me.btVerbrauchQuelleInfo1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btVerbrauchQuelleInfo1.BackgroundImage = CType(resources.GetObject("btVerbrauchQuelleInfo1.BackgroundImage"), System.Drawing.Image)
        Me.btVerbrauchQuelleInfo1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btVerbrauchQuelleInfo1.DrawFocusRectangle = False
        Me.btVerbrauchQuelleInfo1.ForeColor = System.Drawing.Color.White
        Me.btVerbrauchQuelleInfo1.Location = New System.Drawing.Point(590, 0)
        Me.btVerbrauchQuelleInfo1.Name = "btVerbrauchQuelleInfo1"
        Me.btVerbrauchQuelleInfo1.PressedImage = Nothing
        Me.btVerbrauchQuelleInfo1.RolloverImage = Nothing
        Me.btVerbrauchQuelleInfo1.SelectedImage = Nothing
        Me.btVerbrauchQuelleInfo1.Size = New System.Drawing.Size(27, 22)
        Me.btVerbrauchQuelleInfo1.TabIndex = 43
        Me.btVerbrauchQuelleInfo1.Text = ""
        '
        'radioVerbrauchQuelle2
        '
        Me.radioVerbrauchQuelle2.AutoSize = True
        Me.radioVerbrauchQuelle2.Checked = True
        Me.radioVerbrauchQuelle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.radioVerbrauchQuelle2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.radioVerbrauchQuelle2.Location = New System.Drawing.Point(20, 24)
        Me.radioVerbrauchQuelle2.Name = "radioVerbrauchQuelle2"
        Me.radioVerbrauchQuelle2.Size = New System.Drawing.Size(395, 18)
        Me.radioVerbrauchQuelle2.TabIndex = 1
        Me.radioVerbrauchQuelle2.TabStop = True
        Me.radioVerbrauchQuelle2.Text = ""
        Me.radioVerbrauchQuelle2.TextKey = ""
        Me.radioVerbrauchQuelle2.UseVisualStyleBackColor = True
        '
        'nudVerbrauchQuelle2
        '
        Me.nudVerbrauchQuelle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.nudVerbrauchQuelle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.nudVerbrauchQuelle2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.nudVerbrauchQuelle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.nudVerbrauchQuelle2.ForeColor = System.Drawing.Color.White
        Me.nudVerbrauchQuelle2.Location = New System.Drawing.Point(428, 24)
        Me.nudVerbrauchQuelle2.Name = "nudVerbrauchQuelle2"
        Me.nudVerbrauchQuelle2.Size = New System.Drawing.Size(120, 21)
        Me.nudVerbrauchQuelle2.TabIndex = 5
        Me.nudVerbrauchQuelle2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbVerbrauchQuelleEinheit2
        '
        Me.lbVerbrauchQuelleEinheit2.BackColor = System.Drawing.Color.Transparent
        Me.lbVerbrauchQuelleEinheit2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lbVerbrauchQuelleEinheit2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbVerbrauchQuelleEinheit2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lbVerbrauchQuelleEinheit2.Location = New System.Drawing.Point(552, 24)
        Me.lbVerbrauchQuelleEinheit2.Margin = New System.Windows.Forms.Padding(2)
        Me.lbVerbrauchQuelleEinheit2.Name = "lbVerbrauchQuelleEinheit2"
        Me.lbVerbrauchQuelleEinheit2.Size = New System.Drawing.Size(33, 23)
        Me.lbVerbrauchQuelleEinheit2.TabIndex = 1
        Me.lbVerbrauchQuelleEinheit2.Text = ""
        Me.lbVerbrauchQuelleEinheit2.TextKey = ""
        Me.lbVerbrauchQuelleEinheit2.UseCompatibleTextRendering = True
        '
        'btVerbrauchQuelleInfo2
        '
        Me.btVerbrauchQuelleInfo2.AllowTranslation = True
        Me.btVerbrauchQuelleInfo2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btVerbrauchQuelleInfo2.BackgroundImage = CType(resources.GetObject("btVerbrauchQuelleInfo2.BackgroundImage"), System.Drawing.Image)
        Me.btVerbrauchQuelleInfo2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btVerbrauchQuelleInfo2.DrawFocusRectangle = False
        Me.btVerbrauchQuelleInfo2.ForeColor = System.Drawing.Color.White
        Me.btVerbrauchQuelleInfo2.Location = New System.Drawing.Point(590, 24)
        Me.btVerbrauchQuelleInfo2.Name = "btVerbrauchQuelleInfo2"
        Me.btVerbrauchQuelleInfo2.PressedImage = Nothing
        Me.btVerbrauchQuelleInfo2.RolloverImage = Nothing
        Me.btVerbrauchQuelleInfo2.SelectedImage = Nothing
        Me.btVerbrauchQuelleInfo2.Size = New System.Drawing.Size(27, 22)
        Me.btVerbrauchQuelleInfo2.TabIndex = 43
        Me.btVerbrauchQuelleInfo2.Text = ""
        '
        'btOptionInfo
        '
        Me.btOptionInfo.AllowTranslation = True
        Me.btOptionInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btOptionInfo.BackgroundImage = CType(resources.GetObject("btOptionInfo.BackgroundImage"), System.Drawing.Image)
        Me.btOptionInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btOptionInfo.DrawFocusRectangle = False
        Me.btOptionInfo.ForeColor = System.Drawing.Color.White
        Me.btOptionInfo.Location = New System.Drawing.Point(363, 123)
        Me.btOptionInfo.Name = "btOptionInfo"
        Me.btOptionInfo.PressedImage = Nothing
        Me.btOptionInfo.RolloverImage = Nothing
        Me.btOptionInfo.SelectedImage = Nothing
        Me.btOptionInfo.Size = New System.Drawing.Size(27, 22)
        Me.btOptionInfo.TabIndex = 43
        Me.btOptionInfo.Text = ""
        '
        'cbAuswahl
        '
        Me.cbAuswahl.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAuswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.cbAuswahl.ForeColor = System.Drawing.Color.White
        Me.cbAuswahl.ForeColor = System.Drawing.Color.White
        Me.cbAuswahl.Items.AddRange(New Object() {""})
        Me.cbAuswahl.Location = New System.Drawing.Point(431, 0)
        Me.cbAuswahl.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.cbAuswahl.Name = "cbAuswahl"
        Me.cbAuswahl.Size = New System.Drawing.Size(160, 22)
        Me.cbAuswahl.TabIndex = 2
        '
        'chkOption
        '
        Me.chkOption.BackColor = System.Drawing.SystemColors.Window
        Me.chkOption.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkOption.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.chkOption.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.chkOption.Location = New System.Drawing.Point(22, 123)
        Me.chkOption.Name = "chkOption"
        Me.chkOption.Size = New System.Drawing.Size(200, 23)
        Me.chkOption.TabIndex = 0
        Me.chkOption.Text = ""
        Me.chkOption.TextKey = ""
        Me.chkOption.UseCompatibleTextRendering = True
        Me.chkOption.UseVisualStyleBackColor = True
        '
        'UserVerbrauch
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.cbAuswahl)
        Me.Controls.Add(Me.lbAuswahl)
        Me.Controls.Add(Me.teVerbrauchJahr)
        Me.Controls.Add(Me.pnVerbrauchQuelle)
        Me.Controls.Add(Me.pnDetail)
        Me.Controls.Add(Me.chkOption)
        Me.Controls.Add(Me.btOptionInfo)
        Me.Controls.Add(Me.pnIndividuell)
        Me.Controls.Add(Me.pnVergleich)
        Me.Name = "UserVerbrauch"
        Me.Size = New System.Drawing.Size(736, 510)
        Me.Text = ""
        Me.pnVergleich.ResumeLayout(False)
        Me.pnIndividuell.ResumeLayout(False)
        Me.pnDetailKopf.ResumeLayout(False)
        Me.pnDetailKopf.PerformLayout()
        Me.pnDetail.ResumeLayout(False)
        Me.pnDetailNavigation.ResumeLayout(False)
        Me.pnVerbrauchQuelle.ResumeLayout(False)
        Me.pnVerbrauchQuelle.PerformLayout()
        CType(Me.nudVerbrauchQuelle1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudVerbrauchQuelle2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnVergleich As Galnelio.Controls.Panel
    Friend WithEvents cbVergleichZeile2 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lbVergleichZeile2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbVergleichZeile1 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lbVergleichZeile1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents btVergleichInfo As Galnelio.Controls.ButtonLanguage
    Friend WithEvents cbIndividuellZeile2 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lbIndividuellZeile2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbAuswahl As Galnelio.Controls.LabelLanguage
    Friend WithEvents teVerbrauchJahr As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents pnIndividuell As Galnelio.Controls.Panel
    Friend WithEvents teIndividuellBezeichnung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents btIndividuellInfo As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btIndividuellBearbeiten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents pnDetailKopf As Galnelio.Controls.Panel
    Friend WithEvents lbDetailTitel As Galnelio.Controls.Label
    Friend WithEvents pnDetail As Galnelio.Controls.Panel
    Friend WithEvents pnDetailNavigation As Galnelio.Controls.Panel
    Friend WithEvents btDetailUebernehmen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents dtpDetailDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents btDetailZurueck As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btDetailVor As Galnelio.Controls.ButtonLanguage
    Friend WithEvents pnVerbrauchQuelle As Galnelio.Controls.Panel
    Friend WithEvents radioVerbrauchQuelle1 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents nudVerbrauchQuelle1 As Galnelio.Controls.NumericUpDown
    Friend WithEvents lbVerbrauchQuelleEinheit1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents btVerbrauchQuelleInfo1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents radioVerbrauchQuelle2 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents nudVerbrauchQuelle2 As Galnelio.Controls.NumericUpDown
    Friend WithEvents lbVerbrauchQuelleEinheit2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents btVerbrauchQuelleInfo2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btOptionInfo As Galnelio.Controls.ButtonLanguage
    Friend WithEvents cbAuswahl As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents chkOption As Galnelio.Controls.CheckBoxLanguage
End Class
