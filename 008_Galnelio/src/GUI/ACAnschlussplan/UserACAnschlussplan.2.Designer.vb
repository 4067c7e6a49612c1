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
        Me.cbNASchutz = New Galnelio.Controls.CheckBoxLanguage()
        Me.comboSicherungArtHV = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labSicherungArtHV = New Galnelio.Controls.LabelLanguage()
        Me.lbUeberschriftErgebnisse = New Galnelio.Controls.LabelLanguage()
        Me.lbUeberschriftHauptleitung = New Galnelio.Controls.LabelLanguage()
        Me.lbUeberschriftWechselrichterVerschaltung = New Galnelio.Controls.LabelLanguage()
        Me.lbUeberschriftUnterverteilungAufteilung = New Galnelio.Controls.LabelLanguage()
        Me.lbUeberschriftZaehler = New Galnelio.Controls.LabelLanguage()
        Me.labSchieflast = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labPhase3 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labPhase2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labPhase1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.tbKabellaengeAbHV = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labGesamtSpannungsabfall = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labSpannungsabfallABHV = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labGesamteACleistung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.comboKabelQuerschnittAbHV = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labKabelQuerschnittAbHV = New Galnelio.Controls.LabelLanguage()
        Me.labKabelVerlegeartAbHV = New Galnelio.Controls.LabelLanguage()
        Me.comboVerlegeartAbHV = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.comboKabelmaterialAbHV = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labKabelMaterialAbHV = New Galnelio.Controls.LabelLanguage()
        Me.lvWechselrichter = New Galnelio.Controls.ListView()
        Me.tbUnterverteilungen = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.comboKabelmaterialAbWr = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labKabelMaterialAbWr = New Galnelio.Controls.LabelLanguage()
        Me.comboVerlegeartAbWr = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labKabelVerlegeartAbWr = New Galnelio.Controls.LabelLanguage()
        Me.lvUnterverteilungen = New Galnelio.Controls.ListView()
        Me.labKabelMaterialAbUV = New Galnelio.Controls.LabelLanguage()
        Me.comboKabelmaterialAbUV = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labKabelVerlegeartAbUV = New Galnelio.Controls.LabelLanguage()
        Me.comboVerlegeartAbUV = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labSicherungStufenHV = New Galnelio.Controls.LabelLanguage()
        Me.comboSicherungStufenHV = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.comboSicherungStufenNachZaehler = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labSicherungStufenNachZaehler = New Galnelio.Controls.LabelLanguage()
        Me.labSicherungArtNachZaehler = New Galnelio.Controls.LabelLanguage()
        Me.comboSicherungArtNachZaehler = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labKabelmaterialAbZaehler = New Galnelio.Controls.LabelLanguage()
        Me.comboKabelmaterialAbZaehler = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labKabelQuerschnittAbZaehler = New Galnelio.Controls.LabelLanguage()
        Me.comboKabelQuerschnittAbZaehler = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labSicherungStufenZaehler = New Galnelio.Controls.LabelLanguage()
        Me.comboSicherungStufenZaehler = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labKabelVerlegeartAbZaehler = New Galnelio.Controls.LabelLanguage()
        Me.comboVerlegeartAbZaehler = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labSicherungArtZaehler = New Galnelio.Controls.LabelLanguage()
        Me.comboSicherungArtZaehler = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.tbKabellaengeAbZaehler = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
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
        Me.gbMain.Controls.Add(Me.comboSicherungArtNachZaehler)
        Me.gbMain.Controls.Add(Me.labSicherungArtNachZaehler)
        Me.gbMain.Controls.Add(Me.labSicherungStufenNachZaehler)
        Me.gbMain.Controls.Add(Me.comboSicherungStufenNachZaehler)
        Me.gbMain.Controls.Add(Me.comboSicherungStufenHV)
        Me.gbMain.Controls.Add(Me.labSicherungStufenHV)
        Me.gbMain.Controls.Add(Me.comboVerlegeartAbUV)
        Me.gbMain.Controls.Add(Me.labKabelVerlegeartAbUV)
        Me.gbMain.Controls.Add(Me.comboKabelmaterialAbUV)
        Me.gbMain.Controls.Add(Me.labKabelMaterialAbUV)
        Me.gbMain.Controls.Add(Me.lvUnterverteilungen)
        Me.gbMain.Controls.Add(Me.labKabelVerlegeartAbWr)
        Me.gbMain.Controls.Add(Me.comboVerlegeartAbWr)
        Me.gbMain.Controls.Add(Me.labKabelMaterialAbWr)
        Me.gbMain.Controls.Add(Me.comboKabelmaterialAbWr)
        Me.gbMain.Controls.Add(Me.tbUnterverteilungen)
        Me.gbMain.Controls.Add(Me.lvWechselrichter)
        Me.gbMain.Controls.Add(Me.labKabelMaterialAbHV)
        Me.gbMain.Controls.Add(Me.comboKabelmaterialAbHV)
        Me.gbMain.Controls.Add(Me.comboVerlegeartAbHV)
        Me.gbMain.Controls.Add(Me.labKabelVerlegeartAbHV)
        Me.gbMain.Controls.Add(Me.labKabelQuerschnittAbHV)
        Me.gbMain.Controls.Add(Me.comboKabelQuerschnittAbHV)
        Me.gbMain.Controls.Add(Me.labGesamteACleistung)
        Me.gbMain.Controls.Add(Me.labSpannungsabfallABHV)
        Me.gbMain.Controls.Add(Me.labGesamtSpannungsabfall)
        Me.gbMain.Controls.Add(Me.tbKabellaengeAbHV)
        Me.gbMain.Controls.Add(Me.labPhase1)
        Me.gbMain.Controls.Add(Me.labPhase2)
        Me.gbMain.Controls.Add(Me.labPhase3)
        Me.gbMain.Controls.Add(Me.labSchieflast)
        Me.gbMain.Controls.Add(Me.lbUeberschriftUnterverteilungAufteilung)
        Me.gbMain.Controls.Add(Me.lbUeberschriftWechselrichterVerschaltung)
        Me.gbMain.Controls.Add(Me.lbUeberschriftHauptleitung)
        Me.gbMain.Controls.Add(Me.lbUeberschriftErgebnisse)
        Me.gbMain.Controls.Add(Me.labSicherungArtHV)
        Me.gbMain.Controls.Add(Me.comboSicherungArtHV)
        Me.gbMain.Controls.Add(Me.cbNASchutz)
        Me.gbMain.Controls.Add(Me.lbUeberschriftZaehler)
        Me.gbMain.Controls.Add(Me.labKabelmaterialAbZaehler)
        Me.gbMain.Controls.Add(Me.comboKabelmaterialAbZaehler)
        Me.gbMain.Controls.Add(Me.labKabelQuerschnittAbZaehler)
        Me.gbMain.Controls.Add(Me.comboKabelQuerschnittAbZaehler)
        Me.gbMain.Controls.Add(Me.labSicherungStufenZaehler)
        Me.gbMain.Controls.Add(Me.comboSicherungStufenZaehler)
        Me.gbMain.Controls.Add(Me.labKabelVerlegeartAbZaehler)
        Me.gbMain.Controls.Add(Me.comboVerlegeartAbZaehler)
        Me.gbMain.Controls.Add(Me.labSicherungArtZaehler)
        Me.gbMain.Controls.Add(Me.comboSicherungArtZaehler)
        Me.gbMain.Controls.Add(Me.tbKabellaengeAbZaehler)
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
        'cbNASchutz
        '
        Me.cbNASchutz.AutoSize = True
        Me.cbNASchutz.BackColor = System.Drawing.SystemColors.Control
        Me.cbNASchutz.Location = New System.Drawing.Point(24, 782)
        Me.cbNASchutz.Name = "cbNASchutz"
        Me.cbNASchutz.Size = New System.Drawing.Size(82, 19)
        Me.cbNASchutz.TabIndex = 204
        Me.cbNASchutz.Text = ""
        Me.cbNASchutz.TextID = ""
        Me.cbNASchutz.UseVisualStyleBackColor = True
        '
        'comboSicherungArtHV
        '
        Me.comboSicherungArtHV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSicherungArtHV.DropDownWidth = 200
        Me.comboSicherungArtHV.Location = New System.Drawing.Point(601, 568)
        Me.comboSicherungArtHV.Name = "comboSicherungArtHV"
        Me.comboSicherungArtHV.Size = New System.Drawing.Size(130, 23)
        Me.comboSicherungArtHV.TabIndex = 199
        '
        'labSicherungArtHV
        '
        Me.labSicherungArtHV.Location = New System.Drawing.Point(389, 568)
        Me.labSicherungArtHV.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labSicherungArtHV.Name = "labSicherungArtHV"
        Me.labSicherungArtHV.Size = New System.Drawing.Size(190, 23)
        Me.labSicherungArtHV.TabIndex = 198
        Me.labSicherungArtHV.Text = ""
        Me.labSicherungArtHV.TextID = ""
        '
        'lbUeberschriftErgebnisse
        '
        Me.lbUeberschriftErgebnisse.Location = New System.Drawing.Point(3, 605)
        Me.lbUeberschriftErgebnisse.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lbUeberschriftErgebnisse.Name = "lbUeberschriftErgebnisse"
        Me.lbUeberschriftErgebnisse.Size = New System.Drawing.Size(613, 23)
        Me.lbUeberschriftErgebnisse.TabIndex = 195
        Me.lbUeberschriftErgebnisse.Text = ""
        Me.lbUeberschriftErgebnisse.TextID = ""
        '
        'lbUeberschriftHauptleitung
        '
        Me.lbUeberschriftHauptleitung.Location = New System.Drawing.Point(3, 475)
        Me.lbUeberschriftHauptleitung.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lbUeberschriftHauptleitung.Name = "lbUeberschriftHauptleitung"
        Me.lbUeberschriftHauptleitung.Size = New System.Drawing.Size(508, 23)
        Me.lbUeberschriftHauptleitung.TabIndex = 194
        Me.lbUeberschriftHauptleitung.Text = ""
        Me.lbUeberschriftHauptleitung.TextID = ""
        '
        'lbUeberschriftWechselrichterVerschaltung
        '
        Me.lbUeberschriftWechselrichterVerschaltung.Location = New System.Drawing.Point(3, 13)
        Me.lbUeberschriftWechselrichterVerschaltung.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lbUeberschriftWechselrichterVerschaltung.Name = "lbUeberschriftWechselrichterVerschaltung"
        Me.lbUeberschriftWechselrichterVerschaltung.Size = New System.Drawing.Size(540, 23)
        Me.lbUeberschriftWechselrichterVerschaltung.TabIndex = 193
        Me.lbUeberschriftWechselrichterVerschaltung.Text = ""
        Me.lbUeberschriftWechselrichterVerschaltung.TextID = ""
        '
        'lbUeberschriftUnterverteilungAufteilung
        '
        Me.lbUeberschriftUnterverteilungAufteilung.Location = New System.Drawing.Point(3, 228)
        Me.lbUeberschriftUnterverteilungAufteilung.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lbUeberschriftUnterverteilungAufteilung.Name = "lbUeberschriftUnterverteilungAufteilung"
        Me.lbUeberschriftUnterverteilungAufteilung.Size = New System.Drawing.Size(556, 23)
        Me.lbUeberschriftUnterverteilungAufteilung.TabIndex = 192
        Me.lbUeberschriftUnterverteilungAufteilung.Text = ""
        Me.lbUeberschriftUnterverteilungAufteilung.TextID = ""
        '
        'labSchieflast
        '
        Me.labSchieflast.AutoAlign = True
        Me.labSchieflast.Location = New System.Drawing.Point(26, 722)
        Me.labSchieflast.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labSchieflast.Name = "labSchieflast"
        Me.labSchieflast.Size = New System.Drawing.Size(284, 23)
        Me.labSchieflast.TabIndex = 191
        Me.labSchieflast.Text = Nothing
        Me.labSchieflast.TextDescription = ""
        Me.labSchieflast.TextFormat = ""
        Me.labSchieflast.TextSeparator = ""
        Me.labSchieflast.TextUnit = ""
        Me.labSchieflast.WidthDescription = 180
        Me.labSchieflast.WidthUnit = 50
        '
        'labPhase3
        '
        Me.labPhase3.AutoAlign = True
        Me.labPhase3.Location = New System.Drawing.Point(26, 693)
        Me.labPhase3.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labPhase3.Name = "labPhase3"
        Me.labPhase3.Size = New System.Drawing.Size(284, 23)
        Me.labPhase3.TabIndex = 190
        Me.labPhase3.Text = Nothing
        Me.labPhase3.TextDescription = ""
        Me.labPhase3.TextFormat = ""
        Me.labPhase3.TextSeparator = ""
        Me.labPhase3.TextUnit = ""
        Me.labPhase3.WidthDescription = 180
        Me.labPhase3.WidthUnit = 50
        '
        'labPhase2
        '
        Me.labPhase2.AutoAlign = True
        Me.labPhase2.Location = New System.Drawing.Point(26, 664)
        Me.labPhase2.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labPhase2.Name = "labPhase2"
        Me.labPhase2.Size = New System.Drawing.Size(284, 23)
        Me.labPhase2.TabIndex = 189
        Me.labPhase2.Text = Nothing
        Me.labPhase2.TextDescription = ""
        Me.labPhase2.TextFormat = ""
        Me.labPhase2.TextSeparator = ""
        Me.labPhase2.TextUnit = ""
        Me.labPhase2.WidthDescription = 180
        Me.labPhase2.WidthUnit = 50
        '
        'labPhase1
        '
        Me.labPhase1.AutoAlign = True
        Me.labPhase1.Location = New System.Drawing.Point(26, 635)
        Me.labPhase1.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labPhase1.Name = "labPhase1"
        Me.labPhase1.Size = New System.Drawing.Size(284, 23)
        Me.labPhase1.TabIndex = 188
        Me.labPhase1.Text = ""
        Me.labPhase1.TextDescription = ""
        Me.labPhase1.TextFormat = ""
        Me.labPhase1.TextSeparator = ""
        Me.labPhase1.TextUnit = ""
        Me.labPhase1.WidthDescription = 180
        Me.labPhase1.WidthUnit = 50
        '
        'tbKabellaengeAbHV
        '
        Me.tbKabellaengeAbHV.ControlHeight = 23
        Me.tbKabellaengeAbHV.AutoAlign = True
        Me.tbKabellaengeAbHV.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbKabellaengeAbHV.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbKabellaengeAbHV.IsNumeric = True
        Me.tbKabellaengeAbHV.Location = New System.Drawing.Point(392, 534)
        Me.tbKabellaengeAbHV.MaxLength = 9
        Me.tbKabellaengeAbHV.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.tbKabellaengeAbHV.Name = "tbKabellaengeAbHV"
        Me.tbKabellaengeAbHV.PasswordChar = ChrW(0)
        Me.tbKabellaengeAbHV.Size = New System.Drawing.Size(360, 23)
        Me.tbKabellaengeAbHV.TabIndex = 187
        Me.tbKabellaengeAbHV.Text = ""
        Me.tbKabellaengeAbHV.TextDescription = ""
        Me.tbKabellaengeAbHV.TextToolTip = ""
        Me.tbKabellaengeAbHV.TextUnit = ""
        Me.tbKabellaengeAbHV.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.tbKabellaengeAbHV.WidthDescription = 200
        Me.tbKabellaengeAbHV.WordWrap = True
        '
        'labGesamtSpannungsabfall
        '
        Me.labGesamtSpannungsabfall.AutoAlign = True
        Me.labGesamtSpannungsabfall.Location = New System.Drawing.Point(392, 695)
        Me.labGesamtSpannungsabfall.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labGesamtSpannungsabfall.Name = "labGesamtSpannungsabfall"
        Me.labGesamtSpannungsabfall.Size = New System.Drawing.Size(284, 23)
        Me.labGesamtSpannungsabfall.TabIndex = 186
        Me.labGesamtSpannungsabfall.Text = ""
        Me.labGesamtSpannungsabfall.TextDescription = ""
        Me.labGesamtSpannungsabfall.TextFormat = ""
        Me.labGesamtSpannungsabfall.TextSeparator = ""
        Me.labGesamtSpannungsabfall.TextUnit = ""
        Me.labGesamtSpannungsabfall.Visible = False
        Me.labGesamtSpannungsabfall.WidthDescription = 180
        Me.labGesamtSpannungsabfall.WidthUnit = 50
        '
        'labSpannungsabfallABHV
        '
        Me.labSpannungsabfallABHV.AutoAlign = True
        Me.labSpannungsabfallABHV.Location = New System.Drawing.Point(392, 666)
        Me.labSpannungsabfallABHV.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labSpannungsabfallABHV.Name = "labSpannungsabfallABHV"
        Me.labSpannungsabfallABHV.Size = New System.Drawing.Size(284, 23)
        Me.labSpannungsabfallABHV.TabIndex = 185
        Me.labSpannungsabfallABHV.Text = Nothing
        Me.labSpannungsabfallABHV.TextDescription = ""
        Me.labSpannungsabfallABHV.TextFormat = ""
        Me.labSpannungsabfallABHV.TextSeparator = ""
        Me.labSpannungsabfallABHV.TextUnit = ""
        Me.labSpannungsabfallABHV.WidthDescription = 180
        Me.labSpannungsabfallABHV.WidthUnit = 50
        '
        'labGesamteACleistung
        '
        Me.labGesamteACleistung.AutoAlign = True
        Me.labGesamteACleistung.Location = New System.Drawing.Point(392, 635)
        Me.labGesamteACleistung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labGesamteACleistung.Name = "labGesamteACleistung"
        Me.labGesamteACleistung.Size = New System.Drawing.Size(284, 23)
        Me.labGesamteACleistung.TabIndex = 184
        Me.labGesamteACleistung.Text = Nothing
        Me.labGesamteACleistung.TextDescription = ""
        Me.labGesamteACleistung.TextFormat = ""
        Me.labGesamteACleistung.TextSeparator = ""
        Me.labGesamteACleistung.TextUnit = ""
        Me.labGesamteACleistung.WidthDescription = 180
        Me.labGesamteACleistung.WidthUnit = 50
        '
        'comboKabelQuerschnittAbHV
        '
        Me.comboKabelQuerschnittAbHV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboKabelQuerschnittAbHV.DropDownWidth = 200
        Me.comboKabelQuerschnittAbHV.Location = New System.Drawing.Point(235, 537)
        Me.comboKabelQuerschnittAbHV.Name = "comboKabelQuerschnittAbHV"
        Me.comboKabelQuerschnittAbHV.Size = New System.Drawing.Size(130, 23)
        Me.comboKabelQuerschnittAbHV.TabIndex = 183
        '
        'labKabelQuerschnittAbHV
        '
        Me.labKabelQuerschnittAbHV.Location = New System.Drawing.Point(23, 537)
        Me.labKabelQuerschnittAbHV.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labKabelQuerschnittAbHV.Name = "labKabelQuerschnittAbHV"
        Me.labKabelQuerschnittAbHV.Size = New System.Drawing.Size(190, 23)
        Me.labKabelQuerschnittAbHV.TabIndex = 182
        Me.labKabelQuerschnittAbHV.Text = ""
        Me.labKabelQuerschnittAbHV.TextID = ""
        '
        'labKabelVerlegeartAbHV
        '
        Me.labKabelVerlegeartAbHV.Location = New System.Drawing.Point(389, 506)
        Me.labKabelVerlegeartAbHV.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labKabelVerlegeartAbHV.Name = "labKabelVerlegeartAbHV"
        Me.labKabelVerlegeartAbHV.Size = New System.Drawing.Size(190, 23)
        Me.labKabelVerlegeartAbHV.TabIndex = 180
        Me.labKabelVerlegeartAbHV.Text = ""
        Me.labKabelVerlegeartAbHV.TextID = ""
        '
        'comboVerlegeartAbHV
        '
        Me.comboVerlegeartAbHV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboVerlegeartAbHV.DropDownWidth = 200
        Me.comboVerlegeartAbHV.Location = New System.Drawing.Point(601, 506)
        Me.comboVerlegeartAbHV.Name = "comboVerlegeartAbHV"
        Me.comboVerlegeartAbHV.Size = New System.Drawing.Size(130, 23)
        Me.comboVerlegeartAbHV.TabIndex = 181
        '
        'comboKabelmaterialAbHV
        '
        Me.comboKabelmaterialAbHV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboKabelmaterialAbHV.DropDownWidth = 200
        Me.comboKabelmaterialAbHV.Location = New System.Drawing.Point(235, 506)
        Me.comboKabelmaterialAbHV.Name = "comboKabelmaterialAbHV"
        Me.comboKabelmaterialAbHV.Size = New System.Drawing.Size(130, 23)
        Me.comboKabelmaterialAbHV.TabIndex = 179
        '
        'labKabelMaterialAbHV
        '
        Me.labKabelMaterialAbHV.Location = New System.Drawing.Point(23, 506)
        Me.labKabelMaterialAbHV.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labKabelMaterialAbHV.Name = "labKabelMaterialAbHV"
        Me.labKabelMaterialAbHV.Size = New System.Drawing.Size(190, 23)
        Me.labKabelMaterialAbHV.TabIndex = 178
        Me.labKabelMaterialAbHV.Text = ""
        Me.labKabelMaterialAbHV.TextID = ""
        '
        'lvWechselrichter
        '
        Me.lvWechselrichter.FullRowSelect = True
        Me.lvWechselrichter.Location = New System.Drawing.Point(26, 75)
        Me.lvWechselrichter.MultiSelect = False
        Me.lvWechselrichter.Name = "lvWechselrichter"
        Me.lvWechselrichter.RowHeight = 16
        Me.lvWechselrichter.Size = New System.Drawing.Size(794, 143)
        Me.lvWechselrichter.Sortable = False
        Me.lvWechselrichter.TabIndex = 2
        Me.lvWechselrichter.UseCompatibleStateImageBehavior = False
        Me.lvWechselrichter.View = System.Windows.Forms.View.Details
        '
        'tbUnterverteilungen
        '
        Me.tbUnterverteilungen.ControlHeight = 23
        Me.tbUnterverteilungen.AutoAlign = True
        Me.tbUnterverteilungen.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbUnterverteilungen.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbUnterverteilungen.IsNumeric = True
        Me.tbUnterverteilungen.Location = New System.Drawing.Point(24, 258)
        Me.tbUnterverteilungen.MaxLength = 1
        Me.tbUnterverteilungen.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.tbUnterverteilungen.Name = "tbUnterverteilungen"
        Me.tbUnterverteilungen.PasswordChar = ChrW(0)
        Me.tbUnterverteilungen.Size = New System.Drawing.Size(360, 23)
        Me.tbUnterverteilungen.TabIndex = 7
        Me.tbUnterverteilungen.Text = ""
        Me.tbUnterverteilungen.TextDescription = ""
        Me.tbUnterverteilungen.TextToolTip = ""
        Me.tbUnterverteilungen.TextUnit = ""
        Me.tbUnterverteilungen.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.tbUnterverteilungen.WidthDescription = 200
        Me.tbUnterverteilungen.WordWrap = True
        '
        'comboKabelmaterialAbWr
        '
        Me.comboKabelmaterialAbWr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboKabelmaterialAbWr.DropDownWidth = 200
        Me.comboKabelmaterialAbWr.Location = New System.Drawing.Point(252, 45)
        Me.comboKabelmaterialAbWr.Name = "comboKabelmaterialAbWr"
        Me.comboKabelmaterialAbWr.Size = New System.Drawing.Size(130, 23)
        Me.comboKabelmaterialAbWr.TabIndex = 170
        '
        'labKabelMaterialAbWr
        '
        Me.labKabelMaterialAbWr.Location = New System.Drawing.Point(39, 44)
        Me.labKabelMaterialAbWr.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labKabelMaterialAbWr.Name = "labKabelMaterialAbWr"
        Me.labKabelMaterialAbWr.Size = New System.Drawing.Size(190, 23)
        Me.labKabelMaterialAbWr.TabIndex = 169
        Me.labKabelMaterialAbWr.Text = ""
        Me.labKabelMaterialAbWr.TextID = ""
        '
        'comboVerlegeartAbWr
        '
        Me.comboVerlegeartAbWr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboVerlegeartAbWr.DropDownWidth = 200
        Me.comboVerlegeartAbWr.Location = New System.Drawing.Point(571, 44)
        Me.comboVerlegeartAbWr.Name = "comboVerlegeartAbWr"
        Me.comboVerlegeartAbWr.Size = New System.Drawing.Size(130, 23)
        Me.comboVerlegeartAbWr.TabIndex = 172
        '
        'labKabelVerlegeartAbWr
        '
        Me.labKabelVerlegeartAbWr.Location = New System.Drawing.Point(410, 44)
        Me.labKabelVerlegeartAbWr.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labKabelVerlegeartAbWr.Name = "labKabelVerlegeartAbWr"
        Me.labKabelVerlegeartAbWr.Size = New System.Drawing.Size(142, 23)
        Me.labKabelVerlegeartAbWr.TabIndex = 171
        Me.labKabelVerlegeartAbWr.Text = ""
        Me.labKabelVerlegeartAbWr.TextID = ""
        '
        'lvUnterverteilungen
        '
        Me.lvUnterverteilungen.FullRowSelect = True
        Me.lvUnterverteilungen.Location = New System.Drawing.Point(26, 320)
        Me.lvUnterverteilungen.MultiSelect = False
        Me.lvUnterverteilungen.Name = "lvUnterverteilungen"
        Me.lvUnterverteilungen.RowHeight = 16
        Me.lvUnterverteilungen.Size = New System.Drawing.Size(794, 139)
        Me.lvUnterverteilungen.Sortable = False
        Me.lvUnterverteilungen.TabIndex = 173
        Me.lvUnterverteilungen.UseCompatibleStateImageBehavior = False
        Me.lvUnterverteilungen.View = System.Windows.Forms.View.Details
        '
        'labKabelMaterialAbUV
        '
        Me.labKabelMaterialAbUV.Location = New System.Drawing.Point(23, 290)
        Me.labKabelMaterialAbUV.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labKabelMaterialAbUV.Name = "labKabelMaterialAbUV"
        Me.labKabelMaterialAbUV.Size = New System.Drawing.Size(190, 23)
        Me.labKabelMaterialAbUV.TabIndex = 174
        Me.labKabelMaterialAbUV.Text = ""
        Me.labKabelMaterialAbUV.TextID = ""
        '
        'comboKabelmaterialAbUV
        '
        Me.comboKabelmaterialAbUV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboKabelmaterialAbUV.DropDownWidth = 200
        Me.comboKabelmaterialAbUV.Location = New System.Drawing.Point(235, 290)
        Me.comboKabelmaterialAbUV.Name = "comboKabelmaterialAbUV"
        Me.comboKabelmaterialAbUV.Size = New System.Drawing.Size(130, 23)
        Me.comboKabelmaterialAbUV.TabIndex = 175
        '
        'labKabelVerlegeartAbUV
        '
        Me.labKabelVerlegeartAbUV.Location = New System.Drawing.Point(389, 290)
        Me.labKabelVerlegeartAbUV.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labKabelVerlegeartAbUV.Name = "labKabelVerlegeartAbUV"
        Me.labKabelVerlegeartAbUV.Size = New System.Drawing.Size(142, 23)
        Me.labKabelVerlegeartAbUV.TabIndex = 176
        Me.labKabelVerlegeartAbUV.Text = ""
        Me.labKabelVerlegeartAbUV.TextID = ""
        '
        'comboVerlegeartAbUV
        '
        Me.comboVerlegeartAbUV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboVerlegeartAbUV.DropDownWidth = 200
        Me.comboVerlegeartAbUV.Location = New System.Drawing.Point(601, 290)
        Me.comboVerlegeartAbUV.Name = "comboVerlegeartAbUV"
        Me.comboVerlegeartAbUV.Size = New System.Drawing.Size(130, 23)
        Me.comboVerlegeartAbUV.TabIndex = 177
        '
        'labSicherungStufenHV
        '
        Me.labSicherungStufenHV.Location = New System.Drawing.Point(23, 568)
        Me.labSicherungStufenHV.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labSicherungStufenHV.Name = "labSicherungStufenHV"
        Me.labSicherungStufenHV.Size = New System.Drawing.Size(190, 23)
        Me.labSicherungStufenHV.TabIndex = 196
        Me.labSicherungStufenHV.Text = ""
        Me.labSicherungStufenHV.TextID = ""
        '
        'comboSicherungStufenHV
        '
        Me.comboSicherungStufenHV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSicherungStufenHV.DropDownWidth = 200
        Me.comboSicherungStufenHV.Location = New System.Drawing.Point(235, 568)
        Me.comboSicherungStufenHV.Name = "comboSicherungStufenHV"
        Me.comboSicherungStufenHV.Size = New System.Drawing.Size(130, 23)
        Me.comboSicherungStufenHV.TabIndex = 197
        '
        'comboSicherungStufenNachZaehler
        '
        Me.comboSicherungStufenNachZaehler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSicherungStufenNachZaehler.DropDownWidth = 200
        Me.comboSicherungStufenNachZaehler.Location = New System.Drawing.Point(235, 752)
        Me.comboSicherungStufenNachZaehler.Name = "comboSicherungStufenNachZaehler"
        Me.comboSicherungStufenNachZaehler.Size = New System.Drawing.Size(130, 23)
        Me.comboSicherungStufenNachZaehler.TabIndex = 201
        '
        'labSicherungStufenNachZaehler
        '
        Me.labSicherungStufenNachZaehler.Location = New System.Drawing.Point(23, 752)
        Me.labSicherungStufenNachZaehler.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labSicherungStufenNachZaehler.Name = "labSicherungStufenNachZaehler"
        Me.labSicherungStufenNachZaehler.Size = New System.Drawing.Size(190, 23)
        Me.labSicherungStufenNachZaehler.TabIndex = 200
        Me.labSicherungStufenNachZaehler.Text = ""
        Me.labSicherungStufenNachZaehler.TextID = ""
        '
        'labSicherungArtNachZaehler
        '
        Me.labSicherungArtNachZaehler.Location = New System.Drawing.Point(389, 752)
        Me.labSicherungArtNachZaehler.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labSicherungArtNachZaehler.Name = "labSicherungArtNachZaehler"
        Me.labSicherungArtNachZaehler.Size = New System.Drawing.Size(190, 23)
        Me.labSicherungArtNachZaehler.TabIndex = 202
        Me.labSicherungArtNachZaehler.Text = ""
        Me.labSicherungArtNachZaehler.TextID = ""
        '
        'comboSicherungArtNachZaehler
        '
        Me.comboSicherungArtNachZaehler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSicherungArtNachZaehler.DropDownWidth = 200
        Me.comboSicherungArtNachZaehler.Location = New System.Drawing.Point(601, 752)
        Me.comboSicherungArtNachZaehler.Name = "comboSicherungArtNachZaehler"
        Me.comboSicherungArtNachZaehler.Size = New System.Drawing.Size(130, 23)
        Me.comboSicherungArtNachZaehler.TabIndex = 203
        '
        'lbUeberschriftZaehler
        '
        Me.lbUeberschriftZaehler.BackColor = System.Drawing.Color.Transparent
        Me.lbUeberschriftZaehler.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbUeberschriftZaehler.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbUeberschriftZaehler.Location = New System.Drawing.Point(3, 808)
        Me.lbUeberschriftZaehler.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.lbUeberschriftZaehler.Name = "lbUeberschriftZaehler"
        Me.lbUeberschriftZaehler.Size = New System.Drawing.Size(508, 23)
        Me.lbUeberschriftZaehler.TabIndex = 194
        Me.lbUeberschriftZaehler.Text = ""
        Me.lbUeberschriftZaehler.TextID = ""
        '
        'labKabelmaterialAbZaehler
        '
        Me.labKabelmaterialAbZaehler.BackColor = System.Drawing.Color.Transparent
        Me.labKabelmaterialAbZaehler.Location = New System.Drawing.Point(23, 839)
        Me.labKabelmaterialAbZaehler.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labKabelmaterialAbZaehler.Name = "labKabelmaterialAbZaehler"
        Me.labKabelmaterialAbZaehler.Size = New System.Drawing.Size(190, 23)
        Me.labKabelmaterialAbZaehler.TabIndex = 205
        Me.labKabelmaterialAbZaehler.Text = ""
        Me.labKabelmaterialAbZaehler.TextID = ""
        '
        'comboKabelmaterialAbZaehler
        '
        Me.comboKabelmaterialAbZaehler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboKabelmaterialAbZaehler.DropDownWidth = 200
        Me.comboKabelmaterialAbZaehler.Location = New System.Drawing.Point(235, 839)
        Me.comboKabelmaterialAbZaehler.Name = "comboKabelmaterialAbZaehler"
        Me.comboKabelmaterialAbZaehler.Size = New System.Drawing.Size(130, 23)
        Me.comboKabelmaterialAbZaehler.TabIndex = 206
        '
        'labKabelQuerschnittAbZaehler
        '
        Me.labKabelQuerschnittAbZaehler.BackColor = System.Drawing.Color.Transparent
        Me.labKabelQuerschnittAbZaehler.Location = New System.Drawing.Point(23, 870)
        Me.labKabelQuerschnittAbZaehler.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labKabelQuerschnittAbZaehler.Name = "labKabelQuerschnittAbZaehler"
        Me.labKabelQuerschnittAbZaehler.Size = New System.Drawing.Size(190, 23)
        Me.labKabelQuerschnittAbZaehler.TabIndex = 209
        Me.labKabelQuerschnittAbZaehler.Text = ""
        Me.labKabelQuerschnittAbZaehler.TextID = ""
        '
        'comboKabelQuerschnittAbZaehler
        '
        Me.comboKabelQuerschnittAbZaehler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboKabelQuerschnittAbZaehler.DropDownWidth = 200
        Me.comboKabelQuerschnittAbZaehler.Location = New System.Drawing.Point(235, 870)
        Me.comboKabelQuerschnittAbZaehler.Name = "comboKabelQuerschnittAbZaehler"
        Me.comboKabelQuerschnittAbZaehler.Size = New System.Drawing.Size(130, 23)
        Me.comboKabelQuerschnittAbZaehler.TabIndex = 210
        '
        'labSicherungStufenZaehler
        '
        Me.labSicherungStufenZaehler.BackColor = System.Drawing.Color.Transparent
        Me.labSicherungStufenZaehler.Location = New System.Drawing.Point(23, 901)
        Me.labSicherungStufenZaehler.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labSicherungStufenZaehler.Name = "labSicherungStufenZaehler"
        Me.labSicherungStufenZaehler.Size = New System.Drawing.Size(190, 23)
        Me.labSicherungStufenZaehler.TabIndex = 212
        Me.labSicherungStufenZaehler.Text = ""
        Me.labSicherungStufenZaehler.TextID = ""
        '
        'comboSicherungStufenZaehler
        '
        Me.comboSicherungStufenZaehler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSicherungStufenZaehler.DropDownWidth = 200
        Me.comboSicherungStufenZaehler.Location = New System.Drawing.Point(235, 901)
        Me.comboSicherungStufenZaehler.Name = "comboSicherungStufenZaehler"
        Me.comboSicherungStufenZaehler.Size = New System.Drawing.Size(130, 23)
        Me.comboSicherungStufenZaehler.TabIndex = 213
        '
        'labKabelVerlegeartAbZaehler
        '
        Me.labKabelVerlegeartAbZaehler.BackColor = System.Drawing.Color.Transparent
        Me.labKabelVerlegeartAbZaehler.Location = New System.Drawing.Point(389, 839)
        Me.labKabelVerlegeartAbZaehler.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labKabelVerlegeartAbZaehler.Name = "labKabelVerlegeartAbZaehler"
        Me.labKabelVerlegeartAbZaehler.Size = New System.Drawing.Size(190, 23)
        Me.labKabelVerlegeartAbZaehler.TabIndex = 207
        Me.labKabelVerlegeartAbZaehler.Text = ""
        Me.labKabelVerlegeartAbZaehler.TextID = ""
        '
        'comboVerlegeartAbZaehler
        '
        Me.comboVerlegeartAbZaehler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboVerlegeartAbZaehler.DropDownWidth = 200
        Me.comboVerlegeartAbZaehler.Location = New System.Drawing.Point(601, 839)
        Me.comboVerlegeartAbZaehler.Name = "comboVerlegeartAbZaehler"
        Me.comboVerlegeartAbZaehler.Size = New System.Drawing.Size(130, 23)
        Me.comboVerlegeartAbZaehler.TabIndex = 208
        '
        'tbKabellaengeAbZaehler
        '
        Me.tbKabellaengeAbZaehler.ControlHeight = 23
        Me.tbKabellaengeAbZaehler.AutoAlign = True
        Me.tbKabellaengeAbZaehler.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbKabellaengeAbZaehler.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbKabellaengeAbZaehler.IsNumeric = True
        Me.tbKabellaengeAbZaehler.Location = New System.Drawing.Point(392, 870)
        Me.tbKabellaengeAbZaehler.MaxLength = 9
        Me.tbKabellaengeAbZaehler.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.tbKabellaengeAbZaehler.Name = "tbKabellaengeAbZaehler"
        Me.tbKabellaengeAbZaehler.PasswordChar = ChrW(0)
        Me.tbKabellaengeAbZaehler.Size = New System.Drawing.Size(360, 23)
        Me.tbKabellaengeAbZaehler.TabIndex = 187
        Me.tbKabellaengeAbZaehler.Text = ""
        Me.tbKabellaengeAbZaehler.TextDescription = ""
        Me.tbKabellaengeAbZaehler.TextToolTip = ""
        Me.tbKabellaengeAbZaehler.TextUnit = ""
        Me.tbKabellaengeAbZaehler.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.tbKabellaengeAbZaehler.WidthDescription = 200
        Me.tbKabellaengeAbZaehler.WordWrap = True
        '
        'labSicherungArtZaehler
        '
        Me.labSicherungArtZaehler.BackColor = System.Drawing.Color.Transparent
        Me.labSicherungArtZaehler.Location = New System.Drawing.Point(389, 901)
        Me.labSicherungArtZaehler.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.labSicherungArtZaehler.Name = "labSicherungArtZaehler"
        Me.labSicherungArtZaehler.Size = New System.Drawing.Size(190, 23)
        Me.labSicherungArtZaehler.TabIndex = 214
        Me.labSicherungArtZaehler.Text = ""
        Me.labSicherungArtZaehler.TextID = ""
        '
        'comboSicherungArtZaehler
        '
        Me.comboSicherungArtZaehler.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboSicherungArtZaehler.DropDownWidth = 200
        Me.comboSicherungArtZaehler.Items.AddRange(New Object() {""})
        Me.comboSicherungArtZaehler.Location = New System.Drawing.Point(601, 901)
        Me.comboSicherungArtZaehler.Name = "comboSicherungArtZaehler"
        Me.comboSicherungArtZaehler.Size = New System.Drawing.Size(130, 23)
        Me.comboSicherungArtZaehler.TabIndex = 215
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

End Class
End Namespace
