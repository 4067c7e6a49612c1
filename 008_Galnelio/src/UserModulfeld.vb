' Lays out a form panel of grouped choices and numeric inputs. At the top, four radio buttons sit
' beside numeric fields. Below them are an options panel with a sorted drop-down list, an
' arrangement panel, four numeric fields with length-unit conversion, and a navigation button.
' Layout is suspended while the children are added and resumed afterwards, so the control arranges
' them only once.
Partial Public Class UserModulfeld
    Inherits Galnelio.UserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserModulfeld))
        Me.rbAuswahl1 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rbAuswahl2 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rbAuswahl3 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rbAuswahl4 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.pnlAnordnung = New Galnelio.Controls.Panel()
        Me.rbAnordnung1 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rbAnordnung2 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.txtWert1 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.txtWert2 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.txtWert3 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.txtWert4 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.txtAuswahl1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAuswahl2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAuswahl3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.pnlOptionen = New Galnelio.Controls.Panel()
        Me.rbOption1 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rbOption2 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.cboOption = New Galnelio.Controls.ComboBox()
        Me.txtOption1 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.txtOption2 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.btnNavigation = New Galnelio.Controls.ButtonNavLanguage()
        Me.txtAuswahl1Zusatz = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.pnlAnordnung.SuspendLayout()
        Me.pnlOptionen.SuspendLayout()
        Me.SuspendLayout()
        '
        'rbAuswahl1
        '
        Me.rbAuswahl1.Location = New System.Drawing.Point(8, 11)
        Me.rbAuswahl1.Name = "rbAuswahl1"
        Me.rbAuswahl1.Size = New System.Drawing.Size(170, 23)
        Me.rbAuswahl1.TabIndex = 55
        Me.rbAuswahl1.UseVisualStyleBackColor = True
        Me.rbAuswahl1.Text = ""
        '
        'rbAuswahl2
        '
        Me.rbAuswahl2.Location = New System.Drawing.Point(8, 66)
        Me.rbAuswahl2.Name = "rbAuswahl2"
        Me.rbAuswahl2.Size = New System.Drawing.Size(170, 23)
        Me.rbAuswahl2.TabIndex = 57
        Me.rbAuswahl2.UseVisualStyleBackColor = True
        Me.rbAuswahl2.Text = ""
        '
        'rbAuswahl3
        '
        Me.rbAuswahl3.Location = New System.Drawing.Point(8, 94)
        Me.rbAuswahl3.Name = "rbAuswahl3"
        Me.rbAuswahl3.Size = New System.Drawing.Size(170, 23)
        Me.rbAuswahl3.TabIndex = 59
        Me.rbAuswahl3.UseVisualStyleBackColor = True
        Me.rbAuswahl3.Text = ""
        '
        'rbAuswahl4
        '
        Me.rbAuswahl4.Checked = True
        Me.rbAuswahl4.Location = New System.Drawing.Point(8, 122)
        Me.rbAuswahl4.Name = "rbAuswahl4"
        Me.rbAuswahl4.Size = New System.Drawing.Size(170, 23)
        Me.rbAuswahl4.TabIndex = 61
        Me.rbAuswahl4.TabStop = True
        Me.rbAuswahl4.UseVisualStyleBackColor = True
        Me.rbAuswahl4.Text = ""
        '
        'pnlAnordnung
        '
        Me.pnlAnordnung.BackColor = System.Drawing.Color.Transparent
        Me.pnlAnordnung.BackColor = System.Drawing.Color.Transparent
        Me.pnlAnordnung.Controls.Add(Me.rbAnordnung1)
        Me.pnlAnordnung.Controls.Add(Me.rbAnordnung2)
        Me.pnlAnordnung.Location = New System.Drawing.Point(0, 254)
        Me.pnlAnordnung.Name = "pnlAnordnung"
        Me.pnlAnordnung.Size = New System.Drawing.Size(342, 61)
        Me.pnlAnordnung.TabIndex = 69
        '
        'rbAnordnung1
        '
        Me.rbAnordnung1.Checked = True
        Me.rbAnordnung1.Location = New System.Drawing.Point(8, 6)
        Me.rbAnordnung1.Name = "rbAnordnung1"
        Me.rbAnordnung1.Size = New System.Drawing.Size(275, 20)
        Me.rbAnordnung1.TabIndex = 0
        Me.rbAnordnung1.TabStop = True
        Me.rbAnordnung1.Tag = ""
        Me.rbAnordnung1.Text = ""
        Me.rbAnordnung1.UseVisualStyleBackColor = True
        '
        'rbAnordnung2
        '
        Me.rbAnordnung2.Location = New System.Drawing.Point(8, 32)
        Me.rbAnordnung2.Name = "rbAnordnung2"
        Me.rbAnordnung2.Size = New System.Drawing.Size(275, 20)
        Me.rbAnordnung2.TabIndex = 1
        Me.rbAnordnung2.TabStop = True
        Me.rbAnordnung2.Tag = ""
        Me.rbAnordnung2.Text = ""
        Me.rbAnordnung2.UseVisualStyleBackColor = True
        '
        'txtWert4
        '
        Me.txtWert4.AbstandBeschreibung = 0
        Me.txtWert4.AbstandHoehe = 23
        Me.txtWert4.AllowDrop = True
        Me.txtWert4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtWert4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtWert4.Location = New System.Drawing.Point(31, 405)
        Me.txtWert4.LocationOffset = New System.Drawing.Point(0, 0)
        Me.txtWert4.Name = "txtWert4"
        Me.txtWert4.NurZahlen = True
        Me.txtWert4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtWert4.Size = New System.Drawing.Size(290, 23)
        Me.txtWert4.TabIndex = 7
        Me.txtWert4.Text = Nothing
        Me.txtWert4.TextDesc = ""
        Me.txtWert4.TextUnit = ""
        Me.txtWert4.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.txtWert4.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.txtWert4.WidthDesc = 150
        Me.txtWert4.WidthUnit = 40
        '
        'txtWert3
        '
        Me.txtWert3.AbstandBeschreibung = 0
        Me.txtWert3.AbstandHoehe = 23
        Me.txtWert3.AllowDrop = True
        Me.txtWert3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtWert3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtWert3.Location = New System.Drawing.Point(31, 377)
        Me.txtWert3.LocationOffset = New System.Drawing.Point(0, 0)
        Me.txtWert3.MaxLength = 6
        Me.txtWert3.Name = "txtWert3"
        Me.txtWert3.NurZahlen = True
        Me.txtWert3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtWert3.Size = New System.Drawing.Size(290, 23)
        Me.txtWert3.TabIndex = 6
        Me.txtWert3.Text = Nothing
        Me.txtWert3.TextDesc = ""
        Me.txtWert3.TextUnit = ""
        Me.txtWert3.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.txtWert3.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.txtWert3.WidthDesc = 150
        Me.txtWert3.WidthUnit = 40
        '
        'txtWert1
        '
        Me.txtWert1.AbstandBeschreibung = 0
        Me.txtWert1.AbstandHoehe = 23
        Me.txtWert1.AllowDrop = True
        Me.txtWert1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtWert1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtWert1.Location = New System.Drawing.Point(31, 321)
        Me.txtWert1.LocationOffset = New System.Drawing.Point(0, 0)
        Me.txtWert1.MaxLength = 6
        Me.txtWert1.Name = "txtWert1"
        Me.txtWert1.NurZahlen = True
        Me.txtWert1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtWert1.Size = New System.Drawing.Size(290, 23)
        Me.txtWert1.TabIndex = 4
        Me.txtWert1.Text = Nothing
        Me.txtWert1.TextDesc = ""
        Me.txtWert1.TextUnit = ""
        Me.txtWert1.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.txtWert1.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.txtWert1.WidthDesc = 150
        Me.txtWert1.WidthUnit = 40
        '
        'txtWert2
        '
        Me.txtWert2.AbstandBeschreibung = 0
        Me.txtWert2.AbstandHoehe = 23
        Me.txtWert2.AllowDrop = True
        Me.txtWert2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtWert2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtWert2.Location = New System.Drawing.Point(31, 349)
        Me.txtWert2.LocationOffset = New System.Drawing.Point(0, 0)
        Me.txtWert2.MaxLength = 6
        Me.txtWert2.Name = "txtWert2"
        Me.txtWert2.NurZahlen = True
        Me.txtWert2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtWert2.Size = New System.Drawing.Size(290, 23)
        Me.txtWert2.TabIndex = 5
        Me.txtWert2.Text = Nothing
        Me.txtWert2.TextDesc = ""
        Me.txtWert2.TextUnit = ""
        Me.txtWert2.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.txtWert2.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.txtWert2.WidthDesc = 150
        Me.txtWert2.WidthUnit = 40
        '
        'txtAuswahl1
        '
        Me.txtAuswahl1.AbstandBeschreibung = 0
        Me.txtAuswahl1.AbstandHoehe = 23
        Me.txtAuswahl1.AllowDrop = True
        Me.txtAuswahl1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtAuswahl1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtAuswahl1.Location = New System.Drawing.Point(181, 10)
        Me.txtAuswahl1.MaxLength = 4
        Me.txtAuswahl1.Name = "txtAuswahl1"
        Me.txtAuswahl1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAuswahl1.Size = New System.Drawing.Size(140, 23)
        Me.txtAuswahl1.TabIndex = 0
        Me.txtAuswahl1.Text = Nothing
        Me.txtAuswahl1.TextDesc = ""
        Me.txtAuswahl1.TextNeutralwert = ""
        Me.txtAuswahl1.TextUnit = ""
        Me.txtAuswahl1.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.txtAuswahl1.WidthDesc = 0
        Me.txtAuswahl1.WidthUnit = 40
        '
        'txtAuswahl1Zusatz
        '
        Me.txtAuswahl1Zusatz.AbstandBeschreibung = 0
        Me.txtAuswahl1Zusatz.AbstandHoehe = 23
        Me.txtAuswahl1Zusatz.AllowDrop = True
        Me.txtAuswahl1Zusatz.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtAuswahl1Zusatz.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtAuswahl1Zusatz.Location = New System.Drawing.Point(24, 38)
        Me.txtAuswahl1Zusatz.MaxLength = 4
        Me.txtAuswahl1Zusatz.Name = "txtAuswahl1Zusatz"
        Me.txtAuswahl1Zusatz.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAuswahl1Zusatz.Size = New System.Drawing.Size(290, 23)
        Me.txtAuswahl1Zusatz.TabIndex = 1
        Me.txtAuswahl1Zusatz.Text = Nothing
        Me.txtAuswahl1Zusatz.TextDesc = ""
        Me.txtAuswahl1Zusatz.TextNeutralwert = ""
        Me.txtAuswahl1Zusatz.TextUnit = ""
        Me.txtAuswahl1Zusatz.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.txtAuswahl1Zusatz.WidthDesc = 157
        Me.txtAuswahl1Zusatz.WidthUnit = 40
        '
        'txtAuswahl2
        '
        Me.txtAuswahl2.AbstandBeschreibung = 0
        Me.txtAuswahl2.AbstandHoehe = 23
        Me.txtAuswahl2.AllowDrop = True
        Me.txtAuswahl2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtAuswahl2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtAuswahl2.Location = New System.Drawing.Point(181, 66)
        Me.txtAuswahl2.MaxLength = 7
        Me.txtAuswahl2.Name = "txtAuswahl2"
        Me.txtAuswahl2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAuswahl2.Size = New System.Drawing.Size(140, 23)
        Me.txtAuswahl2.TabIndex = 2
        Me.txtAuswahl2.Text = Nothing
        Me.txtAuswahl2.TextDesc = ""
        Me.txtAuswahl2.TextNeutralwert = ""
        Me.txtAuswahl2.TextUnit = ""
        Me.txtAuswahl2.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.txtAuswahl2.WidthDesc = 0
        Me.txtAuswahl2.WidthUnit = 40
        '
        'txtAuswahl3
        '
        Me.txtAuswahl3.AbstandBeschreibung = 0
        Me.txtAuswahl3.AbstandHoehe = 23
        Me.txtAuswahl3.AllowDrop = True
        Me.txtAuswahl3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtAuswahl3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtAuswahl3.Location = New System.Drawing.Point(181, 94)
        Me.txtAuswahl3.MaxLength = 10
        Me.txtAuswahl3.Name = "txtAuswahl3"
        Me.txtAuswahl3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAuswahl3.Size = New System.Drawing.Size(140, 23)
        Me.txtAuswahl3.TabIndex = 3
        Me.txtAuswahl3.Text = Nothing
        Me.txtAuswahl3.TextDesc = ""
        Me.txtAuswahl3.TextNeutralwert = ""
        Me.txtAuswahl3.TextUnit = ""
        Me.txtAuswahl3.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.txtAuswahl3.WidthDesc = 0
        Me.txtAuswahl3.WidthUnit = 40
        '
        'pnlOptionen
        '
        Me.pnlOptionen.BackColor = System.Drawing.Color.Transparent
        Me.pnlOptionen.BackColor = System.Drawing.Color.Transparent
        Me.pnlOptionen.Controls.Add(Me.rbOption2)
        Me.pnlOptionen.Controls.Add(Me.rbOption1)
        Me.pnlOptionen.Controls.Add(Me.cboOption)
        Me.pnlOptionen.Controls.Add(Me.txtOption1)
        Me.pnlOptionen.Controls.Add(Me.txtOption2)
        Me.pnlOptionen.Location = New System.Drawing.Point(0, 150)
        Me.pnlOptionen.Name = "pnlOptionen"
        Me.pnlOptionen.Size = New System.Drawing.Size(342, 98)
        Me.pnlOptionen.TabIndex = 70
        '
        'rbOption2
        '
        Me.rbOption2.Location = New System.Drawing.Point(8, 66)
        Me.rbOption2.Name = "rbOption2"
        Me.rbOption2.Size = New System.Drawing.Size(20, 23)
        Me.rbOption2.TabIndex = 67
        Me.rbOption2.UseVisualStyleBackColor = True
        '
        'rbOption1
        '
        Me.rbOption1.Checked = True
        Me.rbOption1.Location = New System.Drawing.Point(8, 11)
        Me.rbOption1.Name = "rbOption1"
        Me.rbOption1.Size = New System.Drawing.Size(170, 23)
        Me.rbOption1.TabIndex = 66
        Me.rbOption1.TabStop = True
        Me.rbOption1.UseVisualStyleBackColor = True
        Me.rbOption1.Text = ""
        '
        'cboOption
        '
        Me.cboOption.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.cboOption.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.cboOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOption.FormattingEnabled = True
        Me.cboOption.Items.AddRange(New Object() {"", "", "", ""})
        Me.cboOption.Location = New System.Drawing.Point(31, 66)
        Me.cboOption.Name = "cboOption"
        Me.cboOption.Size = New System.Drawing.Size(252, 23)
        Me.cboOption.Sorted = True
        Me.cboOption.TabIndex = 2
        '
        'txtOption1
        '
        Me.txtOption1.AbstandBeschreibung = 0
        Me.txtOption1.AbstandHoehe = 23
        Me.txtOption1.AllowDrop = True
        Me.txtOption1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtOption1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtOption1.Location = New System.Drawing.Point(181, 10)
        Me.txtOption1.MaxLength = 7
        Me.txtOption1.Name = "txtOption1"
        Me.txtOption1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtOption1.Size = New System.Drawing.Size(140, 23)
        Me.txtOption1.TabIndex = 0
        Me.txtOption1.Text = Nothing
        Me.txtOption1.TextDesc = ""
        Me.txtOption1.TextUnit = ""
        Me.txtOption1.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.txtOption1.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.txtOption1.WidthDesc = 0
        Me.txtOption1.WidthUnit = 40
        '
        'txtOption2
        '
        Me.txtOption2.AbstandBeschreibung = 0
        Me.txtOption2.AbstandHoehe = 23
        Me.txtOption2.AllowDrop = True
        Me.txtOption2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtOption2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtOption2.Location = New System.Drawing.Point(24, 38)
        Me.txtOption2.MaxLength = 7
        Me.txtOption2.Name = "txtOption2"
        Me.txtOption2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtOption2.Size = New System.Drawing.Size(290, 23)
        Me.txtOption2.TabIndex = 1
        Me.txtOption2.Text = Nothing
        Me.txtOption2.TextDesc = ""
        Me.txtOption2.TextUnit = ""
        Me.txtOption2.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.txtOption2.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.txtOption2.WidthDesc = 157
        Me.txtOption2.WidthUnit = 40
        '
        'btnNavigation
        '
        Me.btnNavigation.AllowDrop = True
        Me.btnNavigation.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNavigation.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnNavigation.Image = CType(resources.GetObject("btnNavigation.Image"), System.Drawing.Image)
        Me.btnNavigation.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNavigation.Location = New System.Drawing.Point(161, 349)
        Me.btnNavigation.Name = "btnNavigation"
        Me.btnNavigation.Size = New System.Drawing.Size(160, 18)
        Me.btnNavigation.TabIndex = 72
        Me.btnNavigation.Text = ""
        Me.btnNavigation.ToolTipText = Nothing
        Me.btnNavigation.UseVisualStyleBackColor = False
        '
        'UserModulfeld
        '
        Me.Controls.Add(Me.rbAuswahl1)
        Me.Controls.Add(Me.rbAuswahl2)
        Me.Controls.Add(Me.rbAuswahl3)
        Me.Controls.Add(Me.rbAuswahl4)
        Me.Controls.Add(Me.pnlAnordnung)
        Me.Controls.Add(Me.txtWert4)
        Me.Controls.Add(Me.txtWert3)
        Me.Controls.Add(Me.txtWert1)
        Me.Controls.Add(Me.txtWert2)
        Me.Controls.Add(Me.txtAuswahl1)
        Me.Controls.Add(Me.txtAuswahl2)
        Me.Controls.Add(Me.txtAuswahl3)
        Me.Controls.Add(Me.pnlOptionen)
        Me.Controls.Add(Me.btnNavigation)
        Me.Controls.Add(Me.txtAuswahl1Zusatz)
        Me.Name = "UserModulfeld"
        Me.Size = New System.Drawing.Size(345, 437)
        Me.pnlAnordnung.ResumeLayout(False)
        Me.pnlOptionen.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' These four sit directly on the control, so they form one mutually exclusive group, and
    ''' rbAuswahl4 starts checked.
    ''' </summary>
    Friend WithEvents rbAuswahl1 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbAuswahl2 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbAuswahl3 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbAuswahl4 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    ''' <summary>
    ''' Inside its own panel, rbAnordnung1/2 form a group separate from the top four, with
    ''' rbAnordnung1 preselected.
    ''' </summary>
    Friend WithEvents pnlAnordnung As Galnelio.Controls.Panel
    Friend WithEvents rbAnordnung1 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbAnordnung2 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents txtWert1 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents txtWert2 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents txtWert3 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents txtWert4 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents txtAuswahl1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAuswahl2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAuswahl3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    ''' <summary>
    ''' This panel groups rbOption1/2 apart from the other radio buttons, and rbOption1 starts
    ''' checked.
    ''' </summary>
    Friend WithEvents pnlOptionen As Galnelio.Controls.Panel
    Friend WithEvents rbOption1 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbOption2 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents cboOption As Galnelio.Controls.ComboBox
    Friend WithEvents txtOption1 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents txtOption2 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents btnNavigation As Galnelio.Controls.ButtonNavLanguage
    Friend WithEvents txtAuswahl1Zusatz As Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class
