Namespace GUI.Service
Partial Class UserWirtschaftlichkeitEigenverbrauch
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserWirtschaftlichkeitEigenverbrauch))
        Me.LabelLanguage5 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage16 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage9 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage17 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage4 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage8 = New Galnelio.Controls.LabelLanguage()
        Me.txtMaximalerStromverbrauch = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.txtWartung_Wachstum = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.txtEnergiekosten_Wachstum = New Galnelio.Controls.NumericUpDown()
        Me.txtEnergiekosten = New Galnelio.Controls.NumericUpDown()
        Me.txtWartung = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.LabelLanguage14 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage10 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage3 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage1 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage11 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage18 = New Galnelio.Controls.LabelLanguage()
        Me.cbo_NV_Foerderung = New Galnelio.Controls.ComboBoxLanguage()
        Me.chkWirtschaftlichkeit = New Galnelio.Controls.CheckBoxLanguage()
        Me.ButtonLanguage1 = New Galnelio.Controls.ButtonLanguage()
        Me.LabelLanguage2 = New Galnelio.Controls.LabelLanguage()
        Me.txtStromabschlaege = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.LabelLanguage6 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage7 = New Galnelio.Controls.LabelLanguage()
        Me.cbo_NV_Direktvermarktung_Strombezug = New Galnelio.Controls.ComboBoxLanguage()
        CType(Me.txtEnergiekosten_Wachstum, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtEnergiekosten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelLanguage5
        '
        Me.LabelLanguage5.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage5.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage5.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage5.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage5.Location = New System.Drawing.Point(24, -2)
        Me.LabelLanguage5.Name = "LabelLanguage5"
        Me.LabelLanguage5.Size = New System.Drawing.Size(457, 26)
        Me.LabelLanguage5.TabIndex = 18
        Me.LabelLanguage5.Text = "lblEigenverbrauch_Eigenverbrauch_Einsparung"
        Me.LabelLanguage5.Resourcetext = "lblEigenverbrauch_Eigenverbrauch_Einsparung"
        '
        'LabelLanguage16
        '
        Me.LabelLanguage16.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage16.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage16.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage16.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage16.Location = New System.Drawing.Point(426, 57)
        Me.LabelLanguage16.Name = "LabelLanguage16"
        Me.LabelLanguage16.Size = New System.Drawing.Size(66, 20)
        Me.LabelLanguage16.TabIndex = 17
        Me.LabelLanguage16.Text = "lblWirtschaftlichkeit_Amortisationszeitpunkt"
        Me.LabelLanguage16.Resourcetext = "lblWirtschaftlichkeit_Amortisationszeitpunkt"
        '
        'LabelLanguage9
        '
        Me.LabelLanguage9.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage9.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage9.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage9.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage9.Location = New System.Drawing.Point(426, 84)
        Me.LabelLanguage9.Name = "LabelLanguage9"
        Me.LabelLanguage9.Size = New System.Drawing.Size(66, 20)
        Me.LabelLanguage9.TabIndex = 16
        Me.LabelLanguage9.Text = "lblEigenverbrauch_Eigenverbrauch_Foerderung"
        Me.LabelLanguage9.Resourcetext = "lblEigenverbrauch_Eigenverbrauch_Foerderung"
        '
        'LabelLanguage17
        '
        Me.LabelLanguage17.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage17.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage17.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage17.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage17.Location = New System.Drawing.Point(426, 108)
        Me.LabelLanguage17.Name = "LabelLanguage17"
        Me.LabelLanguage17.Size = New System.Drawing.Size(66, 20)
        Me.LabelLanguage17.TabIndex = 15
        Me.LabelLanguage17.Text = "lblEigenverbrauch_Amortisationszeitpunkt"
        Me.LabelLanguage17.Resourcetext = "lblEigenverbrauch_Amortisationszeitpunkt"
        '
        'LabelLanguage4
        '
        Me.LabelLanguage4.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage4.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage4.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage4.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage4.Location = New System.Drawing.Point(426, 159)
        Me.LabelLanguage4.Name = "LabelLanguage4"
        Me.LabelLanguage4.Size = New System.Drawing.Size(66, 20)
        Me.LabelLanguage4.TabIndex = 14
        Me.LabelLanguage4.Text = "lblEigenverbrauch_Eigenverbrauch_Einsparung"
        Me.LabelLanguage4.Resourcetext = "lblEigenverbrauch_Eigenverbrauch_Einsparung"
        '
        'LabelLanguage8
        '
        Me.LabelLanguage8.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage8.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage8.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage8.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage8.Location = New System.Drawing.Point(426, 186)
        Me.LabelLanguage8.Name = "LabelLanguage8"
        Me.LabelLanguage8.Size = New System.Drawing.Size(66, 20)
        Me.LabelLanguage8.TabIndex = 13
        Me.LabelLanguage8.Text = "lblEigenverbrauch_Tilgungszuschuss"
        Me.LabelLanguage8.Resourcetext = "lblEigenverbrauch_Tilgungszuschuss"
        '
        'txtMaximalerStromverbrauch
        '
        Me.txtMaximalerStromverbrauch.BorderColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.txtMaximalerStromverbrauch.BorderColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.txtMaximalerStromverbrauch.BorderVisible = True
        Me.txtMaximalerStromverbrauch.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.txtMaximalerStromverbrauch.ForeColor = System.Drawing.Color.Black
        Me.txtMaximalerStromverbrauch.Location = New System.Drawing.Point(320, 188)
        Me.txtMaximalerStromverbrauch.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.txtMaximalerStromverbrauch.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtMaximalerStromverbrauch.Name = "txtMaximalerStromverbrauch"
        Me.txtMaximalerStromverbrauch.ShowButton = True
        Me.txtMaximalerStromverbrauch.Size = New System.Drawing.Size(100, 21)
        Me.txtMaximalerStromverbrauch.TabIndex = 12
        Me.txtMaximalerStromverbrauch.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMaximalerStromverbrauch.Resourcetext = ""
        Me.txtMaximalerStromverbrauch.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'txtWartung_Wachstum
        '
        Me.txtWartung_Wachstum.BorderColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.txtWartung_Wachstum.BorderColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.txtWartung_Wachstum.BorderVisible = True
        Me.txtWartung_Wachstum.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.txtWartung_Wachstum.ForeColor = System.Drawing.Color.Black
        Me.txtWartung_Wachstum.Location = New System.Drawing.Point(320, 162)
        Me.txtWartung_Wachstum.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.txtWartung_Wachstum.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtWartung_Wachstum.Name = "txtWartung_Wachstum"
        Me.txtWartung_Wachstum.ShowButton = True
        Me.txtWartung_Wachstum.Size = New System.Drawing.Size(100, 21)
        Me.txtWartung_Wachstum.TabIndex = 11
        Me.txtWartung_Wachstum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtWartung_Wachstum.Resourcetext = ""
        Me.txtWartung_Wachstum.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'txtEnergiekosten_Wachstum
        '
        Me.txtEnergiekosten_Wachstum.BorderColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.txtEnergiekosten_Wachstum.BorderColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.txtEnergiekosten_Wachstum.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEnergiekosten_Wachstum.DecimalPlaces = 2
        Me.txtEnergiekosten_Wachstum.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.txtEnergiekosten_Wachstum.ForeColor = System.Drawing.Color.Black
        Me.txtEnergiekosten_Wachstum.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.txtEnergiekosten_Wachstum.Location = New System.Drawing.Point(320, 110)
        Me.txtEnergiekosten_Wachstum.Name = "txtEnergiekosten_Wachstum"
        Me.txtEnergiekosten_Wachstum.Size = New System.Drawing.Size(100, 21)
        Me.txtEnergiekosten_Wachstum.TabIndex = 10
        Me.txtEnergiekosten_Wachstum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtEnergiekosten
        '
        Me.txtEnergiekosten.BorderColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.txtEnergiekosten.BorderColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.txtEnergiekosten.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtEnergiekosten.DecimalPlaces = 2
        Me.txtEnergiekosten.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.txtEnergiekosten.ForeColor = System.Drawing.Color.Black
        Me.txtEnergiekosten.Increment = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.txtEnergiekosten.Location = New System.Drawing.Point(320, 84)
        Me.txtEnergiekosten.Name = "txtEnergiekosten"
        Me.txtEnergiekosten.Size = New System.Drawing.Size(100, 21)
        Me.txtEnergiekosten.TabIndex = 9
        Me.txtEnergiekosten.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtWartung
        '
        Me.txtWartung.BorderColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.txtWartung.BorderColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.txtWartung.BorderVisible = True
        Me.txtWartung.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.txtWartung.ForeColor = System.Drawing.Color.Black
        Me.txtWartung.Location = New System.Drawing.Point(320, 58)
        Me.txtWartung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.txtWartung.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtWartung.Name = "txtWartung"
        Me.txtWartung.ShowButton = True
        Me.txtWartung.Size = New System.Drawing.Size(100, 21)
        Me.txtWartung.TabIndex = 8
        Me.txtWartung.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtWartung.Resourcetext = ""
        Me.txtWartung.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'LabelLanguage14
        '
        Me.LabelLanguage14.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage14.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage14.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage14.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage14.Location = New System.Drawing.Point(24, 189)
        Me.LabelLanguage14.Name = "LabelLanguage14"
        Me.LabelLanguage14.Size = New System.Drawing.Size(290, 21)
        Me.LabelLanguage14.TabIndex = 7
        Me.LabelLanguage14.Text = "lblEigenverbrauch_MaximalerStromverbrauch"
        Me.LabelLanguage14.Resourcetext = "lblEigenverbrauch_MaximalerStromverbrauch"
        '
        'LabelLanguage10
        '
        Me.LabelLanguage10.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage10.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage10.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage10.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage10.Location = New System.Drawing.Point(24, 163)
        Me.LabelLanguage10.Name = "LabelLanguage10"
        Me.LabelLanguage10.Size = New System.Drawing.Size(290, 21)
        Me.LabelLanguage10.TabIndex = 6
        Me.LabelLanguage10.Text = "lblEigenverbrauch_Wartung_Wachstum"
        Me.LabelLanguage10.Resourcetext = "lblEigenverbrauch_Wartung_Wachstum"
        '
        'LabelLanguage3
        '
        Me.LabelLanguage3.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage3.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage3.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage3.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage3.Location = New System.Drawing.Point(24, 111)
        Me.LabelLanguage3.Name = "LabelLanguage3"
        Me.LabelLanguage3.Size = New System.Drawing.Size(290, 21)
        Me.LabelLanguage3.TabIndex = 5
        Me.LabelLanguage3.Text = "lblWirtschaftlichkeit_EnergieKosten_Wachstum"
        Me.LabelLanguage3.Resourcetext = "lblWirtschaftlichkeit_EnergieKosten_Wachstum"
        '
        'LabelLanguage1
        '
        Me.LabelLanguage1.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage1.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage1.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage1.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage1.Location = New System.Drawing.Point(24, 85)
        Me.LabelLanguage1.Name = "LabelLanguage1"
        Me.LabelLanguage1.Size = New System.Drawing.Size(290, 21)
        Me.LabelLanguage1.TabIndex = 4
        Me.LabelLanguage1.Text = "lblEigenverbrauch_Energiekosten"
        Me.LabelLanguage1.Resourcetext = "lblEigenverbrauch_Energiekosten"
        '
        'LabelLanguage11
        '
        Me.LabelLanguage11.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage11.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage11.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage11.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage11.Location = New System.Drawing.Point(24, 58)
        Me.LabelLanguage11.Name = "LabelLanguage11"
        Me.LabelLanguage11.Size = New System.Drawing.Size(290, 21)
        Me.LabelLanguage11.TabIndex = 3
        Me.LabelLanguage11.Text = "lblEigenverbrauch_Wartung_Reinigung"
        Me.LabelLanguage11.Resourcetext = "lblEigenverbrauch_Wartung_Reinigung"
        '
        'LabelLanguage18
        '
        Me.LabelLanguage18.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage18.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage18.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage18.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage18.Location = New System.Drawing.Point(24, 32)
        Me.LabelLanguage18.Name = "LabelLanguage18"
        Me.LabelLanguage18.Size = New System.Drawing.Size(290, 21)
        Me.LabelLanguage18.TabIndex = 2
        Me.LabelLanguage18.Text = "lblEigenverbrauch_Foerderung_Eigenverbrauch"
        Me.LabelLanguage18.Resourcetext = "lblEigenverbrauch_Foerderung_Eigenverbrauch"
        '
        'cbo_NV_Foerderung
        '
        Me.cbo_NV_Foerderung.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.cbo_NV_Foerderung.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.cbo_NV_Foerderung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_NV_Foerderung.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.cbo_NV_Foerderung.ForeColor = System.Drawing.Color.Black
        Me.cbo_NV_Foerderung.FormattingEnabled = True
        Me.cbo_NV_Foerderung.Location = New System.Drawing.Point(320, 32)
        Me.cbo_NV_Foerderung.Name = "cbo_NV_Foerderung"
        Me.cbo_NV_Foerderung.Size = New System.Drawing.Size(100, 22)
        Me.cbo_NV_Foerderung.TabIndex = 1
        '
        'chkWirtschaftlichkeit
        '
        Me.chkWirtschaftlichkeit.AutoSize = True
        Me.chkWirtschaftlichkeit.BackColor = System.Drawing.Color.White
        Me.chkWirtschaftlichkeit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkWirtschaftlichkeit.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.chkWirtschaftlichkeit.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.chkWirtschaftlichkeit.Location = New System.Drawing.Point(3, 5)
        Me.chkWirtschaftlichkeit.Name = "chkWirtschaftlichkeit"
        Me.chkWirtschaftlichkeit.Size = New System.Drawing.Size(15, 14)
        Me.chkWirtschaftlichkeit.TabIndex = 0
        Me.chkWirtschaftlichkeit.Resourcetext = Nothing
        Me.chkWirtschaftlichkeit.UseVisualStyleBackColor = True
        '
        'ButtonLanguage1
        '
        Me.ButtonLanguage1.AutoSize = True
        Me.ButtonLanguage1.BackColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.ButtonLanguage1.BackgroundImage = CType(resources.GetObject("ButtonLanguage1.BackgroundImage"), System.Drawing.Image)
        Me.ButtonLanguage1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonLanguage1.Enabled = False
        Me.ButtonLanguage1.ForeColor = System.Drawing.Color.Black
        Me.ButtonLanguage1.Location = New System.Drawing.Point(498, 56)
        Me.ButtonLanguage1.Name = "ButtonLanguage1"
        Me.ButtonLanguage1.PictureDisabled = Nothing
        Me.ButtonLanguage1.PictureHover = Nothing
        Me.ButtonLanguage1.PicturePressed = Nothing
        Me.ButtonLanguage1.Size = New System.Drawing.Size(21, 23)
        Me.ButtonLanguage1.TabIndex = 19
        Me.ButtonLanguage1.Resourcetext = "RESOURCE_KEY"
        '
        'LabelLanguage2
        '
        Me.LabelLanguage2.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage2.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage2.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage2.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage2.Location = New System.Drawing.Point(426, 212)
        Me.LabelLanguage2.Name = "LabelLanguage2"
        Me.LabelLanguage2.Size = New System.Drawing.Size(66, 20)
        Me.LabelLanguage2.TabIndex = 22
        Me.LabelLanguage2.Text = "lblEigenverbrauch_MaximalerStromverbrauch"
        Me.LabelLanguage2.Resourcetext = "lblEigenverbrauch_MaximalerStromverbrauch"
        '
        'txtStromabschlaege
        '
        Me.txtStromabschlaege.BorderColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.txtStromabschlaege.BorderColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.txtStromabschlaege.BorderVisible = True
        Me.txtStromabschlaege.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.txtStromabschlaege.ForeColor = System.Drawing.Color.Black
        Me.txtStromabschlaege.Location = New System.Drawing.Point(320, 214)
        Me.txtStromabschlaege.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen3MitTausendertrennzeichen
        Me.txtStromabschlaege.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtStromabschlaege.Name = "txtStromabschlaege"
        Me.txtStromabschlaege.ShowButton = True
        Me.txtStromabschlaege.Size = New System.Drawing.Size(100, 21)
        Me.txtStromabschlaege.TabIndex = 21
        Me.txtStromabschlaege.Text = "TEXT"
        Me.txtStromabschlaege.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtStromabschlaege.Resourcetext = ""
        '
        'LabelLanguage6
        '
        Me.LabelLanguage6.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage6.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage6.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage6.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage6.Location = New System.Drawing.Point(24, 215)
        Me.LabelLanguage6.Name = "LabelLanguage6"
        Me.LabelLanguage6.Size = New System.Drawing.Size(290, 21)
        Me.LabelLanguage6.TabIndex = 20
        Me.LabelLanguage6.Text = "Stromabschläge vom Energieversorger (in €/Monat)"
        Me.LabelLanguage6.Resourcetext = "lblEigenverbrauch_Strompreisabschlaege"
        '
        'LabelLanguage7
        '
        Me.LabelLanguage7.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage7.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.LabelLanguage7.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage7.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelLanguage7.Location = New System.Drawing.Point(24, 136)
        Me.LabelLanguage7.Name = "LabelLanguage7"
        Me.LabelLanguage7.Size = New System.Drawing.Size(290, 21)
        Me.LabelLanguage7.TabIndex = 24
        Me.LabelLanguage7.Text = "lblEigenverbrauch_NV_Direktvermarktung_Strombezug"
        Me.LabelLanguage7.Resourcetext = "lblEigenverbrauch_NV_Direktvermarktung_Strombezug"
        '
        'cbo_NV_Direktvermarktung_Strombezug
        '
        Me.cbo_NV_Direktvermarktung_Strombezug.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.cbo_NV_Direktvermarktung_Strombezug.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.cbo_NV_Direktvermarktung_Strombezug.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbo_NV_Direktvermarktung_Strombezug.Font = New System.Drawing.Font("FONT_NAME", 9.0!)
        Me.cbo_NV_Direktvermarktung_Strombezug.ForeColor = System.Drawing.Color.Black
        Me.cbo_NV_Direktvermarktung_Strombezug.FormattingEnabled = True
        Me.cbo_NV_Direktvermarktung_Strombezug.Location = New System.Drawing.Point(320, 136)
        Me.cbo_NV_Direktvermarktung_Strombezug.Name = "cbo_NV_Direktvermarktung_Strombezug"
        Me.cbo_NV_Direktvermarktung_Strombezug.Size = New System.Drawing.Size(100, 22)
        Me.cbo_NV_Direktvermarktung_Strombezug.TabIndex = 23
        '
        'UserWirtschaftlichkeitEigenverbrauch
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.LabelLanguage7)
        Me.Controls.Add(Me.cbo_NV_Direktvermarktung_Strombezug)
        Me.Controls.Add(Me.LabelLanguage2)
        Me.Controls.Add(Me.txtStromabschlaege)
        Me.Controls.Add(Me.LabelLanguage6)
        Me.Controls.Add(Me.ButtonLanguage1)
        Me.Controls.Add(Me.LabelLanguage5)
        Me.Controls.Add(Me.LabelLanguage16)
        Me.Controls.Add(Me.LabelLanguage9)
        Me.Controls.Add(Me.LabelLanguage17)
        Me.Controls.Add(Me.LabelLanguage4)
        Me.Controls.Add(Me.LabelLanguage8)
        Me.Controls.Add(Me.txtMaximalerStromverbrauch)
        Me.Controls.Add(Me.txtWartung_Wachstum)
        Me.Controls.Add(Me.txtEnergiekosten_Wachstum)
        Me.Controls.Add(Me.txtEnergiekosten)
        Me.Controls.Add(Me.txtWartung)
        Me.Controls.Add(Me.LabelLanguage14)
        Me.Controls.Add(Me.LabelLanguage10)
        Me.Controls.Add(Me.LabelLanguage3)
        Me.Controls.Add(Me.LabelLanguage1)
        Me.Controls.Add(Me.LabelLanguage11)
        Me.Controls.Add(Me.LabelLanguage18)
        Me.Controls.Add(Me.cbo_NV_Foerderung)
        Me.Controls.Add(Me.chkWirtschaftlichkeit)
        Me.Name = "UserWirtschaftlichkeitEigenverbrauch"
        Me.Size = New System.Drawing.Size(699, 241)
        CType(Me.txtEnergiekosten_Wachstum, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtEnergiekosten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelLanguage5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage16 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage9 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage17 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage8 As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtMaximalerStromverbrauch As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents txtWartung_Wachstum As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents txtEnergiekosten_Wachstum As Galnelio.Controls.NumericUpDown
    Friend WithEvents txtEnergiekosten As Galnelio.Controls.NumericUpDown
    Friend WithEvents txtWartung As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents LabelLanguage14 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage10 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage11 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage18 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbo_NV_Foerderung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents chkWirtschaftlichkeit As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ButtonLanguage1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents LabelLanguage2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtStromabschlaege As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents LabelLanguage6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbo_NV_Direktvermarktung_Strombezug As Galnelio.Controls.ComboBoxLanguage
End Class
End Namespace
