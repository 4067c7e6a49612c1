Imports Galnelio


Namespace GUI.ACAnschlussplan
Partial Class UserACAnschlussplan
    Inherits Galnelio.UserControl

    'NOTE: Die folgende Prozedur ist fr den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer mglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht mglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.gbMain = New Galnelio.Controls.GroupBoxLanguage()
        Me.chkOption = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbxAuswahl9 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl9 = New Galnelio.Controls.LabelLanguage()
        Me.lblUeberschrift4 = New Galnelio.Controls.LabelLanguage()
        Me.lblUeberschrift3 = New Galnelio.Controls.LabelLanguage()
        Me.lblUeberschrift1 = New Galnelio.Controls.LabelLanguage()
        Me.lblUeberschrift2 = New Galnelio.Controls.LabelLanguage()
        Me.lblUeberschrift5 = New Galnelio.Controls.LabelLanguage()
        Me.ldvWert7 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.ldvWert5 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.ldvWert3 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.ldvWert1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.txtEingabe2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.ldvWert6 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.ldvWert4 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.ldvWert2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.cbxAuswahl7 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl7 = New Galnelio.Controls.LabelLanguage()
        Me.lblAuswahl6 = New Galnelio.Controls.LabelLanguage()
        Me.cbxAuswahl6 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.cbxAuswahl5 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl5 = New Galnelio.Controls.LabelLanguage()
        Me.lvListe1 = New Galnelio.Controls.ListView()
        Me.txtEingabe1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.cbxAuswahl1 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl1 = New Galnelio.Controls.LabelLanguage()
        Me.cbxAuswahl2 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl2 = New Galnelio.Controls.LabelLanguage()
        Me.lvListe2 = New Galnelio.Controls.ListView()
        Me.lblAuswahl3 = New Galnelio.Controls.LabelLanguage()
        Me.cbxAuswahl3 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl4 = New Galnelio.Controls.LabelLanguage()
        Me.cbxAuswahl4 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl8 = New Galnelio.Controls.LabelLanguage()
        Me.cbxAuswahl8 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.cbxAuswahl10 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl10 = New Galnelio.Controls.LabelLanguage()
        Me.lblAuswahl11 = New Galnelio.Controls.LabelLanguage()
        Me.cbxAuswahl11 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl12 = New Galnelio.Controls.LabelLanguage()
        Me.cbxAuswahl12 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl13 = New Galnelio.Controls.LabelLanguage()
        Me.cbxAuswahl13 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl14 = New Galnelio.Controls.LabelLanguage()
        Me.cbxAuswahl14 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl15 = New Galnelio.Controls.LabelLanguage()
        Me.cbxAuswahl15 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.lblAuswahl16 = New Galnelio.Controls.LabelLanguage()
        Me.cbxAuswahl16 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.txtEingabe3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.gbMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbMain
        '
        Me.gbMain.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbMain.AutoSize = True
        Me.gbMain.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.gbMain.Controls.Add(Me.cbxAuswahl11)
        Me.gbMain.Controls.Add(Me.lblAuswahl11)
        Me.gbMain.Controls.Add(Me.lblAuswahl10)
        Me.gbMain.Controls.Add(Me.cbxAuswahl10)
        Me.gbMain.Controls.Add(Me.cbxAuswahl8)
        Me.gbMain.Controls.Add(Me.lblAuswahl8)
        Me.gbMain.Controls.Add(Me.cbxAuswahl4)
        Me.gbMain.Controls.Add(Me.lblAuswahl4)
        Me.gbMain.Controls.Add(Me.cbxAuswahl3)
        Me.gbMain.Controls.Add(Me.lblAuswahl3)
        Me.gbMain.Controls.Add(Me.lvListe2)
        Me.gbMain.Controls.Add(Me.lblAuswahl2)
        Me.gbMain.Controls.Add(Me.cbxAuswahl2)
        Me.gbMain.Controls.Add(Me.lblAuswahl1)
        Me.gbMain.Controls.Add(Me.cbxAuswahl1)
        Me.gbMain.Controls.Add(Me.txtEingabe1)
        Me.gbMain.Controls.Add(Me.lvListe1)
        Me.gbMain.Controls.Add(Me.lblAuswahl5)
        Me.gbMain.Controls.Add(Me.cbxAuswahl5)
        Me.gbMain.Controls.Add(Me.cbxAuswahl6)
        Me.gbMain.Controls.Add(Me.lblAuswahl6)
        Me.gbMain.Controls.Add(Me.lblAuswahl7)
        Me.gbMain.Controls.Add(Me.cbxAuswahl7)
        Me.gbMain.Controls.Add(Me.ldvWert2)
        Me.gbMain.Controls.Add(Me.ldvWert4)
        Me.gbMain.Controls.Add(Me.ldvWert6)
        Me.gbMain.Controls.Add(Me.txtEingabe2)
        Me.gbMain.Controls.Add(Me.ldvWert1)
        Me.gbMain.Controls.Add(Me.ldvWert3)
        Me.gbMain.Controls.Add(Me.ldvWert5)
        Me.gbMain.Controls.Add(Me.ldvWert7)
        Me.gbMain.Controls.Add(Me.lblUeberschrift2)
        Me.gbMain.Controls.Add(Me.lblUeberschrift1)
        Me.gbMain.Controls.Add(Me.lblUeberschrift3)
        Me.gbMain.Controls.Add(Me.lblUeberschrift4)
        Me.gbMain.Controls.Add(Me.lblAuswahl9)
        Me.gbMain.Controls.Add(Me.cbxAuswahl9)
        Me.gbMain.Controls.Add(Me.chkOption)
        Me.gbMain.Controls.Add(Me.lblUeberschrift5)
        Me.gbMain.Controls.Add(Me.lblAuswahl12)
        Me.gbMain.Controls.Add(Me.cbxAuswahl12)
        Me.gbMain.Controls.Add(Me.lblAuswahl13)
        Me.gbMain.Controls.Add(Me.cbxAuswahl13)
        Me.gbMain.Controls.Add(Me.lblAuswahl14)
        Me.gbMain.Controls.Add(Me.cbxAuswahl14)
        Me.gbMain.Controls.Add(Me.lblAuswahl15)
        Me.gbMain.Controls.Add(Me.cbxAuswahl15)
        Me.gbMain.Controls.Add(Me.lblAuswahl16)
        Me.gbMain.Controls.Add(Me.cbxAuswahl16)
        Me.gbMain.Controls.Add(Me.txtEingabe3)
        Me.gbMain.Expandable = False
        Me.gbMain.Location = New System.Drawing.Point(0, 0)
        Me.gbMain.Margin = New System.Windows.Forms.Padding(0)
        Me.gbMain.MinimumSize = New System.Drawing.Size(600, 0)
        Me.gbMain.Name = "gbMain"
        Me.gbMain.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.gbMain.Size = New System.Drawing.Size(729, 724)
        Me.gbMain.TabIndex = 2
        Me.gbMain.Text = ""
        Me.gbMain.TextID = Nothing
        '
        'chkOption
        '
        Me.chkOption.AutoSize = True
        Me.chkOption.BackColor = System.Drawing.SystemColors.Control
        Me.chkOption.Location = New System.Drawing.Point(24, 782)
        Me.chkOption.Name = "chkOption"
        Me.chkOption.Size = New System.Drawing.Size(82, 19)
        Me.chkOption.TabIndex = 204
        Me.chkOption.Text = ""
        Me.chkOption.TextID = ""
        Me.chkOption.UseVisualStyleBackColor = True
        '
        'cbxAuswahl9
        '
        Me.cbxAuswahl9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl9.DropDownWidth = 200
        Me.cbxAuswahl9.Location = New System.Drawing.Point(601, 568)
        Me.cbxAuswahl9.Name = "cbxAuswahl9"
        Me.cbxAuswahl9.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl9.TabIndex = 199
        '
        'lblAuswahl9
        '
        Me.lblAuswahl9.Location = New System.Drawing.Point(389, 568)
        Me.lblAuswahl9.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl9.Name = "lblAuswahl9"
        Me.lblAuswahl9.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl9.TabIndex = 198
        Me.lblAuswahl9.Text = ""
        Me.lblAuswahl9.TextID = ""
        '
        'lblUeberschrift4
        '
        Me.lblUeberschrift4.Location = New System.Drawing.Point(3, 605)
        Me.lblUeberschrift4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblUeberschrift4.Name = "lblUeberschrift4"
        Me.lblUeberschrift4.Size = New System.Drawing.Size(613, 23)
        Me.lblUeberschrift4.TabIndex = 195
        Me.lblUeberschrift4.Text = ""
        Me.lblUeberschrift4.TextID = ""
        '
        'lblUeberschrift3
        '
        Me.lblUeberschrift3.Location = New System.Drawing.Point(3, 475)
        Me.lblUeberschrift3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblUeberschrift3.Name = "lblUeberschrift3"
        Me.lblUeberschrift3.Size = New System.Drawing.Size(508, 23)
        Me.lblUeberschrift3.TabIndex = 194
        Me.lblUeberschrift3.Text = ""
        Me.lblUeberschrift3.TextID = ""
        '
        'lblUeberschrift1
        '
        Me.lblUeberschrift1.Location = New System.Drawing.Point(3, 13)
        Me.lblUeberschrift1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblUeberschrift1.Name = "lblUeberschrift1"
        Me.lblUeberschrift1.Size = New System.Drawing.Size(540, 23)
        Me.lblUeberschrift1.TabIndex = 193
        Me.lblUeberschrift1.Text = ""
        Me.lblUeberschrift1.TextID = ""
        '
        'lblUeberschrift2
        '
        Me.lblUeberschrift2.Location = New System.Drawing.Point(3, 228)
        Me.lblUeberschrift2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblUeberschrift2.Name = "lblUeberschrift2"
        Me.lblUeberschrift2.Size = New System.Drawing.Size(556, 23)
        Me.lblUeberschrift2.TabIndex = 192
        Me.lblUeberschrift2.Text = ""
        Me.lblUeberschrift2.TextID = ""
        '
        'ldvWert7
        '
        Me.ldvWert7.AutoAlign = True
        Me.ldvWert7.Location = New System.Drawing.Point(26, 722)
        Me.ldvWert7.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ldvWert7.Name = "ldvWert7"
        Me.ldvWert7.Size = New System.Drawing.Size(284, 23)
        Me.ldvWert7.TabIndex = 191
        Me.ldvWert7.Text = Nothing
        Me.ldvWert7.TextDescription = ""
        Me.ldvWert7.TextFormat = ""
        Me.ldvWert7.TextSeparator = ""
        Me.ldvWert7.TextUnit = ""
        Me.ldvWert7.WidthDescription = 180
        Me.ldvWert7.WidthUnit = 50
        '
        'ldvWert5
        '
        Me.ldvWert5.AutoAlign = True
        Me.ldvWert5.Location = New System.Drawing.Point(26, 693)
        Me.ldvWert5.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ldvWert5.Name = "ldvWert5"
        Me.ldvWert5.Size = New System.Drawing.Size(284, 23)
        Me.ldvWert5.TabIndex = 190
        Me.ldvWert5.Text = Nothing
        Me.ldvWert5.TextDescription = ""
        Me.ldvWert5.TextFormat = ""
        Me.ldvWert5.TextSeparator = ""
        Me.ldvWert5.TextUnit = ""
        Me.ldvWert5.WidthDescription = 180
        Me.ldvWert5.WidthUnit = 50
        '
        'ldvWert3
        '
        Me.ldvWert3.AutoAlign = True
        Me.ldvWert3.Location = New System.Drawing.Point(26, 664)
        Me.ldvWert3.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ldvWert3.Name = "ldvWert3"
        Me.ldvWert3.Size = New System.Drawing.Size(284, 23)
        Me.ldvWert3.TabIndex = 189
        Me.ldvWert3.Text = Nothing
        Me.ldvWert3.TextDescription = ""
        Me.ldvWert3.TextFormat = ""
        Me.ldvWert3.TextSeparator = ""
        Me.ldvWert3.TextUnit = ""
        Me.ldvWert3.WidthDescription = 180
        Me.ldvWert3.WidthUnit = 50
        '
        'ldvWert1
        '
        Me.ldvWert1.AutoAlign = True
        Me.ldvWert1.Location = New System.Drawing.Point(26, 635)
        Me.ldvWert1.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ldvWert1.Name = "ldvWert1"
        Me.ldvWert1.Size = New System.Drawing.Size(284, 23)
        Me.ldvWert1.TabIndex = 188
        Me.ldvWert1.Text = ""
        Me.ldvWert1.TextDescription = ""
        Me.ldvWert1.TextFormat = ""
        Me.ldvWert1.TextSeparator = ""
        Me.ldvWert1.TextUnit = ""
        Me.ldvWert1.WidthDescription = 180
        Me.ldvWert1.WidthUnit = 50
        '
        'txtEingabe2
        '
        Me.txtEingabe2.ControlHeight = 23
        Me.txtEingabe2.AutoAlign = True
        Me.txtEingabe2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtEingabe2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtEingabe2.IsNumeric = True
        Me.txtEingabe2.Location = New System.Drawing.Point(392, 534)
        Me.txtEingabe2.MaxLength = 9
        Me.txtEingabe2.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.txtEingabe2.Name = "txtEingabe2"
        Me.txtEingabe2.PasswordChar = ChrW(0)
        Me.txtEingabe2.Size = New System.Drawing.Size(360, 23)
        Me.txtEingabe2.TabIndex = 187
        Me.txtEingabe2.Text = ""
        Me.txtEingabe2.TextDescription = ""
        Me.txtEingabe2.TextToolTip = ""
        Me.txtEingabe2.TextUnit = ""
        Me.txtEingabe2.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.txtEingabe2.WidthDescription = 200
        Me.txtEingabe2.WordWrap = True
        '
        'ldvWert6
        '
        Me.ldvWert6.AutoAlign = True
        Me.ldvWert6.Location = New System.Drawing.Point(392, 695)
        Me.ldvWert6.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ldvWert6.Name = "ldvWert6"
        Me.ldvWert6.Size = New System.Drawing.Size(284, 23)
        Me.ldvWert6.TabIndex = 186
        Me.ldvWert6.Text = ""
        Me.ldvWert6.TextDescription = ""
        Me.ldvWert6.TextFormat = ""
        Me.ldvWert6.TextSeparator = ""
        Me.ldvWert6.TextUnit = ""
        Me.ldvWert6.Visible = False
        Me.ldvWert6.WidthDescription = 180
        Me.ldvWert6.WidthUnit = 50
        '
        'ldvWert4
        '
        Me.ldvWert4.AutoAlign = True
        Me.ldvWert4.Location = New System.Drawing.Point(392, 666)
        Me.ldvWert4.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ldvWert4.Name = "ldvWert4"
        Me.ldvWert4.Size = New System.Drawing.Size(284, 23)
        Me.ldvWert4.TabIndex = 185
        Me.ldvWert4.Text = Nothing
        Me.ldvWert4.TextDescription = ""
        Me.ldvWert4.TextFormat = ""
        Me.ldvWert4.TextSeparator = ""
        Me.ldvWert4.TextUnit = ""
        Me.ldvWert4.WidthDescription = 180
        Me.ldvWert4.WidthUnit = 50
        '
        'ldvWert2
        '
        Me.ldvWert2.AutoAlign = True
        Me.ldvWert2.Location = New System.Drawing.Point(392, 635)
        Me.ldvWert2.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ldvWert2.Name = "ldvWert2"
        Me.ldvWert2.Size = New System.Drawing.Size(284, 23)
        Me.ldvWert2.TabIndex = 184
        Me.ldvWert2.Text = Nothing
        Me.ldvWert2.TextDescription = ""
        Me.ldvWert2.TextFormat = ""
        Me.ldvWert2.TextSeparator = ""
        Me.ldvWert2.TextUnit = ""
        Me.ldvWert2.WidthDescription = 180
        Me.ldvWert2.WidthUnit = 50
        '
        'cbxAuswahl7
        '
        Me.cbxAuswahl7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl7.DropDownWidth = 200
        Me.cbxAuswahl7.Location = New System.Drawing.Point(235, 537)
        Me.cbxAuswahl7.Name = "cbxAuswahl7"
        Me.cbxAuswahl7.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl7.TabIndex = 183
        '
        'lblAuswahl7
        '
        Me.lblAuswahl7.Location = New System.Drawing.Point(23, 537)
        Me.lblAuswahl7.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl7.Name = "lblAuswahl7"
        Me.lblAuswahl7.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl7.TabIndex = 182
        Me.lblAuswahl7.Text = ""
        Me.lblAuswahl7.TextID = ""
        '
        'lblAuswahl6
        '
        Me.lblAuswahl6.Location = New System.Drawing.Point(389, 506)
        Me.lblAuswahl6.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl6.Name = "lblAuswahl6"
        Me.lblAuswahl6.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl6.TabIndex = 180
        Me.lblAuswahl6.Text = ""
        Me.lblAuswahl6.TextID = ""
        '
        'cbxAuswahl6
        '
        Me.cbxAuswahl6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl6.DropDownWidth = 200
        Me.cbxAuswahl6.Location = New System.Drawing.Point(601, 506)
        Me.cbxAuswahl6.Name = "cbxAuswahl6"
        Me.cbxAuswahl6.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl6.TabIndex = 181
        '
        'cbxAuswahl5
        '
        Me.cbxAuswahl5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl5.DropDownWidth = 200
        Me.cbxAuswahl5.Location = New System.Drawing.Point(235, 506)
        Me.cbxAuswahl5.Name = "cbxAuswahl5"
        Me.cbxAuswahl5.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl5.TabIndex = 179
        '
        'lblAuswahl5
        '
        Me.lblAuswahl5.Location = New System.Drawing.Point(23, 506)
        Me.lblAuswahl5.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl5.Name = "lblAuswahl5"
        Me.lblAuswahl5.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl5.TabIndex = 178
        Me.lblAuswahl5.Text = ""
        Me.lblAuswahl5.TextID = ""
        '
        'lvListe1
        '
        Me.lvListe1.FullRowSelect = True
        Me.lvListe1.Location = New System.Drawing.Point(26, 75)
        Me.lvListe1.MultiSelect = False
        Me.lvListe1.Name = "lvListe1"
        Me.lvListe1.RowHeight = 16
        Me.lvListe1.Size = New System.Drawing.Size(794, 143)
        Me.lvListe1.Sortable = False
        Me.lvListe1.TabIndex = 2
        Me.lvListe1.UseCompatibleStateImageBehavior = False
        Me.lvListe1.View = System.Windows.Forms.View.Details
        '
        'txtEingabe1
        '
        Me.txtEingabe1.ControlHeight = 23
        Me.txtEingabe1.AutoAlign = True
        Me.txtEingabe1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtEingabe1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtEingabe1.IsNumeric = True
        Me.txtEingabe1.Location = New System.Drawing.Point(24, 258)
        Me.txtEingabe1.MaxLength = 1
        Me.txtEingabe1.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.txtEingabe1.Name = "txtEingabe1"
        Me.txtEingabe1.PasswordChar = ChrW(0)
        Me.txtEingabe1.Size = New System.Drawing.Size(360, 23)
        Me.txtEingabe1.TabIndex = 7
        Me.txtEingabe1.Text = ""
        Me.txtEingabe1.TextDescription = ""
        Me.txtEingabe1.TextToolTip = ""
        Me.txtEingabe1.TextUnit = ""
        Me.txtEingabe1.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.txtEingabe1.WidthDescription = 200
        Me.txtEingabe1.WordWrap = True
        '
        'cbxAuswahl1
        '
        Me.cbxAuswahl1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl1.DropDownWidth = 200
        Me.cbxAuswahl1.Location = New System.Drawing.Point(252, 45)
        Me.cbxAuswahl1.Name = "cbxAuswahl1"
        Me.cbxAuswahl1.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl1.TabIndex = 170
        '
        'lblAuswahl1
        '
        Me.lblAuswahl1.Location = New System.Drawing.Point(39, 44)
        Me.lblAuswahl1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl1.Name = "lblAuswahl1"
        Me.lblAuswahl1.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl1.TabIndex = 169
        Me.lblAuswahl1.Text = ""
        Me.lblAuswahl1.TextID = ""
        '
        'cbxAuswahl2
        '
        Me.cbxAuswahl2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl2.DropDownWidth = 200
        Me.cbxAuswahl2.Location = New System.Drawing.Point(571, 44)
        Me.cbxAuswahl2.Name = "cbxAuswahl2"
        Me.cbxAuswahl2.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl2.TabIndex = 172
        '
        'lblAuswahl2
        '
        Me.lblAuswahl2.Location = New System.Drawing.Point(410, 44)
        Me.lblAuswahl2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl2.Name = "lblAuswahl2"
        Me.lblAuswahl2.Size = New System.Drawing.Size(142, 23)
        Me.lblAuswahl2.TabIndex = 171
        Me.lblAuswahl2.Text = ""
        Me.lblAuswahl2.TextID = ""
        '
        'lvListe2
        '
        Me.lvListe2.FullRowSelect = True
        Me.lvListe2.Location = New System.Drawing.Point(26, 320)
        Me.lvListe2.MultiSelect = False
        Me.lvListe2.Name = "lvListe2"
        Me.lvListe2.RowHeight = 16
        Me.lvListe2.Size = New System.Drawing.Size(794, 139)
        Me.lvListe2.Sortable = False
        Me.lvListe2.TabIndex = 173
        Me.lvListe2.UseCompatibleStateImageBehavior = False
        Me.lvListe2.View = System.Windows.Forms.View.Details
        '
        'lblAuswahl3
        '
        Me.lblAuswahl3.Location = New System.Drawing.Point(23, 290)
        Me.lblAuswahl3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl3.Name = "lblAuswahl3"
        Me.lblAuswahl3.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl3.TabIndex = 174
        Me.lblAuswahl3.Text = ""
        Me.lblAuswahl3.TextID = ""
        '
        'cbxAuswahl3
        '
        Me.cbxAuswahl3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl3.DropDownWidth = 200
        Me.cbxAuswahl3.Location = New System.Drawing.Point(235, 290)
        Me.cbxAuswahl3.Name = "cbxAuswahl3"
        Me.cbxAuswahl3.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl3.TabIndex = 175
        '
        'lblAuswahl4
        '
        Me.lblAuswahl4.Location = New System.Drawing.Point(389, 290)
        Me.lblAuswahl4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl4.Name = "lblAuswahl4"
        Me.lblAuswahl4.Size = New System.Drawing.Size(142, 23)
        Me.lblAuswahl4.TabIndex = 176
        Me.lblAuswahl4.Text = ""
        Me.lblAuswahl4.TextID = ""
        '
        'cbxAuswahl4
        '
        Me.cbxAuswahl4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl4.DropDownWidth = 200
        Me.cbxAuswahl4.Location = New System.Drawing.Point(601, 290)
        Me.cbxAuswahl4.Name = "cbxAuswahl4"
        Me.cbxAuswahl4.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl4.TabIndex = 177
        '
        'lblAuswahl8
        '
        Me.lblAuswahl8.Location = New System.Drawing.Point(23, 568)
        Me.lblAuswahl8.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl8.Name = "lblAuswahl8"
        Me.lblAuswahl8.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl8.TabIndex = 196
        Me.lblAuswahl8.Text = ""
        Me.lblAuswahl8.TextID = ""
        '
        'cbxAuswahl8
        '
        Me.cbxAuswahl8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl8.DropDownWidth = 200
        Me.cbxAuswahl8.Location = New System.Drawing.Point(235, 568)
        Me.cbxAuswahl8.Name = "cbxAuswahl8"
        Me.cbxAuswahl8.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl8.TabIndex = 197
        '
        'cbxAuswahl10
        '
        Me.cbxAuswahl10.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl10.DropDownWidth = 200
        Me.cbxAuswahl10.Location = New System.Drawing.Point(235, 752)
        Me.cbxAuswahl10.Name = "cbxAuswahl10"
        Me.cbxAuswahl10.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl10.TabIndex = 201
        '
        'lblAuswahl10
        '
        Me.lblAuswahl10.Location = New System.Drawing.Point(23, 752)
        Me.lblAuswahl10.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl10.Name = "lblAuswahl10"
        Me.lblAuswahl10.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl10.TabIndex = 200
        Me.lblAuswahl10.Text = ""
        Me.lblAuswahl10.TextID = ""
        '
        'lblAuswahl11
        '
        Me.lblAuswahl11.Location = New System.Drawing.Point(389, 752)
        Me.lblAuswahl11.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl11.Name = "lblAuswahl11"
        Me.lblAuswahl11.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl11.TabIndex = 202
        Me.lblAuswahl11.Text = ""
        Me.lblAuswahl11.TextID = ""
        '
        'cbxAuswahl11
        '
        Me.cbxAuswahl11.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl11.DropDownWidth = 200
        Me.cbxAuswahl11.Location = New System.Drawing.Point(601, 752)
        Me.cbxAuswahl11.Name = "cbxAuswahl11"
        Me.cbxAuswahl11.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl11.TabIndex = 203
        '
        'lblUeberschrift5
        '
        Me.lblUeberschrift5.BackColor = System.Drawing.Color.Transparent
        Me.lblUeberschrift5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUeberschrift5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUeberschrift5.Location = New System.Drawing.Point(3, 808)
        Me.lblUeberschrift5.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblUeberschrift5.Name = "lblUeberschrift5"
        Me.lblUeberschrift5.Size = New System.Drawing.Size(508, 23)
        Me.lblUeberschrift5.TabIndex = 194
        Me.lblUeberschrift5.Text = ""
        Me.lblUeberschrift5.TextID = ""
        '
        'lblAuswahl12
        '
        Me.lblAuswahl12.BackColor = System.Drawing.Color.Transparent
        Me.lblAuswahl12.Location = New System.Drawing.Point(23, 839)
        Me.lblAuswahl12.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl12.Name = "lblAuswahl12"
        Me.lblAuswahl12.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl12.TabIndex = 205
        Me.lblAuswahl12.Text = ""
        Me.lblAuswahl12.TextID = ""
        '
        'cbxAuswahl12
        '
        Me.cbxAuswahl12.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl12.DropDownWidth = 200
        Me.cbxAuswahl12.Location = New System.Drawing.Point(235, 839)
        Me.cbxAuswahl12.Name = "cbxAuswahl12"
        Me.cbxAuswahl12.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl12.TabIndex = 206
        '
        'lblAuswahl13
        '
        Me.lblAuswahl13.BackColor = System.Drawing.Color.Transparent
        Me.lblAuswahl13.Location = New System.Drawing.Point(23, 870)
        Me.lblAuswahl13.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl13.Name = "lblAuswahl13"
        Me.lblAuswahl13.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl13.TabIndex = 209
        Me.lblAuswahl13.Text = ""
        Me.lblAuswahl13.TextID = ""
        '
        'cbxAuswahl13
        '
        Me.cbxAuswahl13.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl13.DropDownWidth = 200
        Me.cbxAuswahl13.Location = New System.Drawing.Point(235, 870)
        Me.cbxAuswahl13.Name = "cbxAuswahl13"
        Me.cbxAuswahl13.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl13.TabIndex = 210
        '
        'lblAuswahl14
        '
        Me.lblAuswahl14.BackColor = System.Drawing.Color.Transparent
        Me.lblAuswahl14.Location = New System.Drawing.Point(23, 901)
        Me.lblAuswahl14.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl14.Name = "lblAuswahl14"
        Me.lblAuswahl14.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl14.TabIndex = 212
        Me.lblAuswahl14.Text = ""
        Me.lblAuswahl14.TextID = ""
        '
        'cbxAuswahl14
        '
        Me.cbxAuswahl14.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl14.DropDownWidth = 200
        Me.cbxAuswahl14.Location = New System.Drawing.Point(235, 901)
        Me.cbxAuswahl14.Name = "cbxAuswahl14"
        Me.cbxAuswahl14.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl14.TabIndex = 213
        '
        'lblAuswahl15
        '
        Me.lblAuswahl15.BackColor = System.Drawing.Color.Transparent
        Me.lblAuswahl15.Location = New System.Drawing.Point(389, 839)
        Me.lblAuswahl15.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl15.Name = "lblAuswahl15"
        Me.lblAuswahl15.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl15.TabIndex = 207
        Me.lblAuswahl15.Text = ""
        Me.lblAuswahl15.TextID = ""
        '
        'cbxAuswahl15
        '
        Me.cbxAuswahl15.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl15.DropDownWidth = 200
        Me.cbxAuswahl15.Location = New System.Drawing.Point(601, 839)
        Me.cbxAuswahl15.Name = "cbxAuswahl15"
        Me.cbxAuswahl15.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl15.TabIndex = 208
        '
        'txtEingabe3
        '
        Me.txtEingabe3.ControlHeight = 23
        Me.txtEingabe3.AutoAlign = True
        Me.txtEingabe3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtEingabe3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtEingabe3.IsNumeric = True
        Me.txtEingabe3.Location = New System.Drawing.Point(392, 870)
        Me.txtEingabe3.MaxLength = 9
        Me.txtEingabe3.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.txtEingabe3.Name = "txtEingabe3"
        Me.txtEingabe3.PasswordChar = ChrW(0)
        Me.txtEingabe3.Size = New System.Drawing.Size(360, 23)
        Me.txtEingabe3.TabIndex = 187
        Me.txtEingabe3.Text = ""
        Me.txtEingabe3.TextDescription = ""
        Me.txtEingabe3.TextToolTip = ""
        Me.txtEingabe3.TextUnit = ""
        Me.txtEingabe3.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.txtEingabe3.WidthDescription = 200
        Me.txtEingabe3.WordWrap = True
        '
        'lblAuswahl16
        '
        Me.lblAuswahl16.BackColor = System.Drawing.Color.Transparent
        Me.lblAuswahl16.Location = New System.Drawing.Point(389, 901)
        Me.lblAuswahl16.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lblAuswahl16.Name = "lblAuswahl16"
        Me.lblAuswahl16.Size = New System.Drawing.Size(190, 23)
        Me.lblAuswahl16.TabIndex = 214
        Me.lblAuswahl16.Text = ""
        Me.lblAuswahl16.TextID = ""
        '
        'cbxAuswahl16
        '
        Me.cbxAuswahl16.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxAuswahl16.DropDownWidth = 200
        Me.cbxAuswahl16.Items.AddRange(New Object() {""})
        Me.cbxAuswahl16.Location = New System.Drawing.Point(601, 901)
        Me.cbxAuswahl16.Name = "cbxAuswahl16"
        Me.cbxAuswahl16.Size = New System.Drawing.Size(130, 23)
        Me.cbxAuswahl16.TabIndex = 215
        '
        'UserACAnschlussplan
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSize = True
        Me.Controls.Add(Me.gbMain)
        Me.Name = "UserACAnschlussplan"
        Me.Size = New System.Drawing.Size(730, 724)
        Me.Text = ""
        Me.gbMain.ResumeLayout(False)
        Me.gbMain.PerformLayout()
        Me.ResumeLayout(False)
    End Sub


    Friend WithEvents gbMain As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents chkOption As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbxAuswahl9 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl9 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblUeberschrift4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblUeberschrift3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblUeberschrift1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblUeberschrift2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblUeberschrift5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents ldvWert7 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents ldvWert5 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents ldvWert3 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents ldvWert1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents txtEingabe2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents ldvWert6 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents ldvWert4 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents ldvWert2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents cbxAuswahl7 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAuswahl6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbxAuswahl6 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents cbxAuswahl5 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lvListe1 As Galnelio.Controls.ListView
    Friend WithEvents txtEingabe1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbxAuswahl1 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbxAuswahl2 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lvListe2 As Galnelio.Controls.ListView
    Friend WithEvents lblAuswahl3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbxAuswahl3 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbxAuswahl4 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl8 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbxAuswahl8 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents cbxAuswahl10 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl10 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAuswahl11 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbxAuswahl11 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl12 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbxAuswahl12 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl13 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbxAuswahl13 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl14 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbxAuswahl14 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl15 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbxAuswahl15 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents lblAuswahl16 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbxAuswahl16 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents txtEingabe3 As Galnelio.Controls.TextBoxDescValueUnitLanguage

End Class
End Namespace
