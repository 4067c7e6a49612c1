<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystemMiveTro
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp


    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.Container


    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.comboDachhaken = New Galnelio.Controls.ComboBoxLanguage()
        Me.labGestellsystemSchiene = New Galnelio.Controls.LabelLanguage()
        Me.labGestellsystemTyp = New Galnelio.Controls.LabelLanguage()
        Me.comboGestellsystemTyp = New Galnelio.Controls.ComboBoxLanguage()
        Me.grpGestellsystem = New Galnelio.Controls.GroupBoxLanguage()
        Me.pAufstaenderung = New System.Windows.Forms.Panel()
        Me.comboBautenschutz = New Galnelio.Controls.ComboBoxLanguage()
        Me.lblBautenschutz = New Galnelio.Controls.LabelLanguage()
        Me.lblSeitenblech = New Galnelio.Controls.LabelLanguage()
        Me.cbSeitenblech = New Galnelio.Controls.CheckBoxLanguage()
        Me.numAufstaenderungswinkel = New Galnelio.Controls.NumericUpDownDecimal()
        Me.lblAufstaenderungsWinkel = New Galnelio.Controls.LabelLanguage()
        Me.lblGestellbelegung = New Galnelio.Controls.LabelLanguage()
        Me.comboHolzschrauben = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbHolzschraube = New Galnelio.Controls.CheckBoxLanguage()
        Me.labMoeglicheBelegung = New Galnelio.Controls.LabelLanguage()
        Me.labHolzSchraube = New Galnelio.Controls.LabelLanguage()
        Me.comboGestellbelegung = New Galnelio.Controls.ComboBoxLanguage()
        Me.labGestellsystemTraegerSchiene = New Galnelio.Controls.LabelLanguage()
        Me.labGrundprofilErg = New System.Windows.Forms.Label()
        Me.labTraegerschieneErg = New System.Windows.Forms.Label()
        Me.labBefestigungsmittel = New Galnelio.Controls.LabelLanguage()
        Me.tbBreiteRevisionsgang = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.grpGestellsystem.SuspendLayout()
        Me.pAufstaenderung.SuspendLayout()
        CType(Me.numAufstaenderungswinkel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'comboDachhaken
        '
        Me.comboDachhaken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDachhaken.DropDownWidth = 200
        Me.comboDachhaken.Location = New System.Drawing.Point(20, 156)
        Me.comboDachhaken.Name = "comboDachhaken"
        Me.comboDachhaken.Size = New System.Drawing.Size(280, 22)
        Me.comboDachhaken.Sorted = True
        Me.comboDachhaken.TabIndex = 7
        '
        'labGestellsystemSchiene
        '
        Me.labGestellsystemSchiene.Location = New System.Drawing.Point(20, 257)
        Me.labGestellsystemSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemSchiene.Name = "labGestellsystemSchiene"
        Me.labGestellsystemSchiene.Size = New System.Drawing.Size(280, 23)
        Me.labGestellsystemSchiene.TabIndex = 10
        Me.labGestellsystemSchiene.Text = "Länge"
        Me.labGestellsystemSchiene.Value = "Länge"
        '
        'labGestellsystemTyp
        '
        Me.labGestellsystemTyp.Location = New System.Drawing.Point(20, 31)
        Me.labGestellsystemTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTyp.Name = "labGestellsystemTyp"
        Me.labGestellsystemTyp.Size = New System.Drawing.Size(316, 23)
        Me.labGestellsystemTyp.TabIndex = 0
        Me.labGestellsystemTyp.Text = "Dach-Ausrichtung"
        Me.labGestellsystemTyp.Value = "Dach-Ausrichtung"
        '
        'comboGestellsystemTyp
        '
        Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGestellsystemTyp.DropDownWidth = 200
        Me.comboGestellsystemTyp.Location = New System.Drawing.Point(20, 57)
        Me.comboGestellsystemTyp.Name = "comboGestellsystemTyp"
        Me.comboGestellsystemTyp.Size = New System.Drawing.Size(280, 22)
        Me.comboGestellsystemTyp.TabIndex = 1
        '
        'grpGestellsystem
        '
        Me.grpGestellsystem.Controls.Add(Me.pAufstaenderung)
        Me.grpGestellsystem.Controls.Add(Me.labBefestigungsmittel)
        Me.grpGestellsystem.Controls.Add(Me.labTraegerschieneErg)
        Me.grpGestellsystem.Controls.Add(Me.labGrundprofilErg)
        Me.grpGestellsystem.Controls.Add(Me.comboDachhaken)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTraegerSchiene)
        Me.grpGestellsystem.Controls.Add(Me.comboHolzschrauben)
        Me.grpGestellsystem.Controls.Add(Me.labHolzSchraube)
        Me.grpGestellsystem.Controls.Add(Me.labMoeglicheBelegung)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemSchiene)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.comboGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.cbHolzschraube)
        Me.grpGestellsystem.Controls.Add(Me.comboGestellbelegung)
        Me.grpGestellsystem.Controls.Add(Me.lblGestellbelegung)
        Me.grpGestellsystem.AutoSize = True
        Me.grpGestellsystem.Location = New System.Drawing.Point(0, 0)
        Me.grpGestellsystem.Margin = New System.Windows.Forms.Padding(0)
        Me.grpGestellsystem.Name = "grpGestellsystem"
        Me.grpGestellsystem.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpGestellsystem.Size = New System.Drawing.Size(653, 365)
        Me.grpGestellsystem.TabIndex = 0
        Me.grpGestellsystem.Text = "grpGestellsystem"
        Me.grpGestellsystem.Value = "Gestell"
        '
        'pAufstaenderung
        '
        Me.pAufstaenderung.Controls.Add(Me.tbBreiteRevisionsgang)
        Me.pAufstaenderung.Controls.Add(Me.comboBautenschutz)
        Me.pAufstaenderung.Controls.Add(Me.lblBautenschutz)
        Me.pAufstaenderung.Controls.Add(Me.lblSeitenblech)
        Me.pAufstaenderung.Controls.Add(Me.cbSeitenblech)
        Me.pAufstaenderung.Controls.Add(Me.numAufstaenderungswinkel)
        Me.pAufstaenderung.Controls.Add(Me.lblAufstaenderungsWinkel)
        Me.pAufstaenderung.Location = New System.Drawing.Point(20, 126)
        Me.pAufstaenderung.Name = "pAufstaenderung"
        Me.pAufstaenderung.Size = New System.Drawing.Size(609, 151)
        Me.pAufstaenderung.TabIndex = 64
        '
        'comboBautenschutz
        '
        Me.comboBautenschutz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBautenschutz.DropDownWidth = 200
        Me.comboBautenschutz.Location = New System.Drawing.Point(326, 36)
        Me.comboBautenschutz.Name = "comboBautenschutz"
        Me.comboBautenschutz.Size = New System.Drawing.Size(280, 22)
        Me.comboBautenschutz.TabIndex = 67
        '
        'lblBautenschutz
        '
        Me.lblBautenschutz.Location = New System.Drawing.Point(1, 36)
        Me.lblBautenschutz.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblBautenschutz.Name = "lblBautenschutz"
        Me.lblBautenschutz.Size = New System.Drawing.Size(280, 23)
        Me.lblBautenschutz.TabIndex = 68
        Me.lblBautenschutz.Text = "Basis-Ausrichtung"
        Me.lblBautenschutz.Value = "Basis-Ausrichtung"
        '
        'lblSeitenblech
        '
        Me.lblSeitenblech.Location = New System.Drawing.Point(29, 69)
        Me.lblSeitenblech.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblSeitenblech.Name = "lblSeitenblech"
        Me.lblSeitenblech.Size = New System.Drawing.Size(252, 23)
        Me.lblSeitenblech.TabIndex = 65
        Me.lblSeitenblech.Text = "System"
        Me.lblSeitenblech.Value = "System"
        Me.lblSeitenblech.Visible = False
        '
        'cbSeitenblech
        '
        Me.cbSeitenblech.Checked = True
        Me.cbSeitenblech.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbSeitenblech.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cbSeitenblech.Location = New System.Drawing.Point(4, 69)
        Me.cbSeitenblech.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbSeitenblech.Name = "cbSeitenblech"
        Me.cbSeitenblech.Size = New System.Drawing.Size(22, 24)
        Me.cbSeitenblech.TabIndex = 27
        Me.cbSeitenblech.Value = Nothing
        '
        'numAufstaenderungswinkel
        '
        Me.numAufstaenderungswinkel.Location = New System.Drawing.Point(330, 5)
        Me.numAufstaenderungswinkel.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.numAufstaenderungswinkel.MaximumReal = New Decimal(New Integer() {45, 0, 0, 0})
        Me.numAufstaenderungswinkel.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.numAufstaenderungswinkel.MinimumReal = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numAufstaenderungswinkel.Name = "numAufstaenderungswinkel"
        Me.numAufstaenderungswinkel.Size = New System.Drawing.Size(120, 21)
        Me.numAufstaenderungswinkel.TabIndex = 12
        Me.numAufstaenderungswinkel.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'lblAufstaenderungsWinkel
        '
        Me.lblAufstaenderungsWinkel.Location = New System.Drawing.Point(1, 3)
        Me.lblAufstaenderungsWinkel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblAufstaenderungsWinkel.Name = "lblAufstaenderungsWinkel"
        Me.lblAufstaenderungsWinkel.Size = New System.Drawing.Size(280, 23)
        Me.lblAufstaenderungsWinkel.TabIndex = 11
        Me.lblAufstaenderungsWinkel.Text = "Azimut"
        Me.lblAufstaenderungsWinkel.Value = "Azimut"
        '
        'lblGestellbelegung
        '
        Me.lblGestellbelegung.Location = New System.Drawing.Point(20, 192)
        Me.lblGestellbelegung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblGestellbelegung.Name = "lblGestellbelegung"
        Me.lblGestellbelegung.Size = New System.Drawing.Size(185, 23)
        Me.lblGestellbelegung.TabIndex = 62
        Me.lblGestellbelegung.Text = "Modul-Typ"
        Me.lblGestellbelegung.Value = "Modul-Typ"
        '
        'comboGestellbelegung
        '
        Me.comboGestellbelegung.Cursor = System.Windows.Forms.Cursors.Hand
        Me.comboGestellbelegung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGestellbelegung.Location = New System.Drawing.Point(349, 190)
        Me.comboGestellbelegung.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.comboGestellbelegung.Name = "comboGestellbelegung"
        Me.comboGestellbelegung.Size = New System.Drawing.Size(111, 22)
        Me.comboGestellbelegung.TabIndex = 63
        '
        'cbHolzschraube
        '
        Me.cbHolzschraube.Checked = True
        Me.cbHolzschraube.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbHolzschraube.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cbHolzschraube.Location = New System.Drawing.Point(349, 128)
        Me.cbHolzschraube.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbHolzschraube.Name = "cbHolzschraube"
        Me.cbHolzschraube.Size = New System.Drawing.Size(22, 24)
        Me.cbHolzschraube.TabIndex = 26
        Me.cbHolzschraube.Value = Nothing
        '
        'labMoeglicheBelegung
        '
        Me.labMoeglicheBelegung.Location = New System.Drawing.Point(20, 89)
        Me.labMoeglicheBelegung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labMoeglicheBelegung.Name = "labMoeglicheBelegung"
        Me.labMoeglicheBelegung.Size = New System.Drawing.Size(316, 23)
        Me.labMoeglicheBelegung.TabIndex = 20
        Me.labMoeglicheBelegung.Text = "Gestell-Typ"
        Me.labMoeglicheBelegung.Value = "Gestell-Typ"
        '
        'labHolzSchraube
        '
        Me.labHolzSchraube.Location = New System.Drawing.Point(377, 129)
        Me.labHolzSchraube.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labHolzSchraube.Name = "labHolzSchraube"
        Me.labHolzSchraube.Size = New System.Drawing.Size(252, 23)
        Me.labHolzSchraube.TabIndex = 21
        Me.labHolzSchraube.Text = "Gestellbibliothek"
        Me.labHolzSchraube.Value = "Gestellbibliothek"
        Me.labHolzSchraube.Visible = False
        '
        'comboHolzschrauben
        '
        Me.comboHolzschrauben.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboHolzschrauben.DropDownWidth = 200
        Me.comboHolzschrauben.Location = New System.Drawing.Point(349, 156)
        Me.comboHolzschrauben.Name = "comboHolzschrauben"
        Me.comboHolzschrauben.Size = New System.Drawing.Size(280, 22)
        Me.comboHolzschrauben.TabIndex = 22
        Me.comboHolzschrauben.Visible = False
        '
        'labGestellsystemTraegerSchiene
        '
        Me.labGestellsystemTraegerSchiene.Location = New System.Drawing.Point(20, 224)
        Me.labGestellsystemTraegerSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTraegerSchiene.Name = "labGestellsystemTraegerSchiene"
        Me.labGestellsystemTraegerSchiene.Size = New System.Drawing.Size(280, 23)
        Me.labGestellsystemTraegerSchiene.TabIndex = 10
        Me.labGestellsystemTraegerSchiene.Text = "Modulanzahl"
        Me.labGestellsystemTraegerSchiene.Value = "Modulanzahl"
        '
        'labGrundprofilErg
        '
        Me.labGrundprofilErg.Location = New System.Drawing.Point(349, 224)
        Me.labGrundprofilErg.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGrundprofilErg.Name = "labGrundprofilErg"
        Me.labGrundprofilErg.Size = New System.Drawing.Size(280, 23)
        Me.labGrundprofilErg.TabIndex = 23
        '
        'labTraegerschieneErg
        '
        Me.labTraegerschieneErg.Location = New System.Drawing.Point(349, 257)
        Me.labTraegerschieneErg.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labTraegerschieneErg.Name = "labTraegerschieneErg"
        Me.labTraegerschieneErg.Size = New System.Drawing.Size(280, 23)
        Me.labTraegerschieneErg.TabIndex = 24
        '
        'labBefestigungsmittel
        '
        Me.labBefestigungsmittel.Location = New System.Drawing.Point(20, 129)
        Me.labBefestigungsmittel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labBefestigungsmittel.Name = "labBefestigungsmittel"
        Me.labBefestigungsmittel.Size = New System.Drawing.Size(280, 23)
        Me.labBefestigungsmittel.TabIndex = 25
        Me.labBefestigungsmittel.Text = "Montage"
        Me.labBefestigungsmittel.Value = "Montage"
        '
        'tbBreiteRevisionsgang
        '
        Me.tbBreiteRevisionsgang.Abstand = 23
        Me.tbBreiteRevisionsgang.AllowUnitConvert = True
        Me.tbBreiteRevisionsgang.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbBreiteRevisionsgang.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbBreiteRevisionsgang.Location = New System.Drawing.Point(1, 70)
        Me.tbBreiteRevisionsgang.Name = "tbBreiteRevisionsgang"
        Me.tbBreiteRevisionsgang.NumericOnly = True
        Me.tbBreiteRevisionsgang.PasswordChar = ChrW(0)
        Me.tbBreiteRevisionsgang.Size = New System.Drawing.Size(499, 23)
        Me.tbBreiteRevisionsgang.TabIndex = 69
        Me.tbBreiteRevisionsgang.Text = "Dachneigung"
        Me.tbBreiteRevisionsgang.Setting_Text = "Dachneigung"
        Me.tbBreiteRevisionsgang.Setting_captionUnit = "°"
        Me.tbBreiteRevisionsgang.ToolTipText = "Dachneigung"
        Me.tbBreiteRevisionsgang.Setting_unit_saved = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbBreiteRevisionsgang.Setting_Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.tbBreiteRevisionsgang.Setting_ReadOnly = False
        Me.tbBreiteRevisionsgang.WidthDescription = 314
        Me.tbBreiteRevisionsgang.WidthValue = 125
        '
        'UserGestellsystemMiveTro
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpGestellsystem)
        Me.Name = "UserGestellsystemMiveTro"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.Text = "UserGestellsystem"
        Me.grpGestellsystem.ResumeLayout(False)
        Me.pAufstaenderung.ResumeLayout(False)
        CType(Me.numAufstaenderungswinkel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
