Namespace GUI.PVGenerator
Partial Class UserFilterPVModule
    Inherits Galnelio.UserControl

    'Hinweis: Die folgende Prozedur ist für den Designer von Windows Form erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserFilterPVModule))
        Me.ComboBoxFilter6 = New Galnelio.Controls.ComboBox()
        Me.ComboBoxFilter5 = New Galnelio.Controls.ComboBox()
        Me.LabelFilter4 = New Galnelio.Controls.LabelLanguage()
        Me.LabelFilter7 = New Galnelio.Controls.LabelLanguage()
        Me.LabelFilter8 = New Galnelio.Controls.LabelLanguage()
        Me.TextBoxFilter4Min = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxFilter4Max = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxFilter7Min = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.TextBoxFilter7Max = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.TextBoxFilter8Min = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.TextBoxFilter8Max = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.LabelFilter3 = New Galnelio.Controls.LabelLanguage()
        Me.TextBoxFilter3Min = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxFilter3Max = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.LabelFilter2 = New Galnelio.Controls.LabelLanguage()
        Me.TextBoxFilter2Min = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxFilter2Max = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.LabelFilter6 = New Galnelio.Controls.LabelLanguage()
        Me.LabelFilter5 = New Galnelio.Controls.LabelLanguage()
        Me.ButtonNavFilter = New Galnelio.Controls.ButtonNavLanguage()
        Me.CheckBoxFilter5 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFilter6 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFilter2 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFilter3 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFilter4 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFilter7 = New System.Windows.Forms.CheckBox()
        Me.CheckBoxFilter8 = New System.Windows.Forms.CheckBox()
        Me.LabelHits = New Galnelio.Controls.LabelLanguage()
        Me.LabelHitCount = New Galnelio.Controls.LabelMaskedLanguage()
        Me.ComboBoxFilter1 = New Galnelio.Controls.ComboBox()
        Me.LabelFilter1 = New Galnelio.Controls.LabelLanguage()
        Me.LabelInfo = New Galnelio.Controls.LabelLanguage()
        Me.CheckBoxFilter9 = New Galnelio.Controls.CheckBoxLanguage()
        Me.CheckBoxOption = New Galnelio.Controls.CheckBoxLanguage()
        Me.ComboBoxFilter9 = New Galnelio.Controls.ComboBox()
        Me.PictureBoxFilterSet = New Galnelio.Controls.PictureBoxLanguage(Me.components)
        Me.LabelTitle = New Galnelio.Controls.LabelLanguage()
        Me.ComboBoxFilterSet = New Galnelio.Controls.ComboBoxLanguage()
        Me.CheckBoxTitle = New System.Windows.Forms.CheckBox()
        CType(Me.PictureBoxFilterSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboBoxFilter6
        '
        Me.ComboBoxFilter6.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxFilter6.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxFilter6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilter6.DropDownWidth = 150
        Me.ComboBoxFilter6.Enabled = False
        Me.ComboBoxFilter6.Font = New System.Drawing.Font("", 10.1!)
        Me.ComboBoxFilter6.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxFilter6.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxFilter6.Location = New System.Drawing.Point(135, 302)
        Me.ComboBoxFilter6.Name = "ComboBoxFilter6"
        Me.ComboBoxFilter6.Size = New System.Drawing.Size(164, 23)
        Me.ComboBoxFilter6.Sorted = True
        Me.ComboBoxFilter6.TabIndex = 116
        '
        'ComboBoxFilter5
        '
        Me.ComboBoxFilter5.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxFilter5.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxFilter5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilter5.DropDownWidth = 150
        Me.ComboBoxFilter5.Enabled = False
        Me.ComboBoxFilter5.Font = New System.Drawing.Font("", 10.1!)
        Me.ComboBoxFilter5.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxFilter5.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxFilter5.Location = New System.Drawing.Point(135, 272)
        Me.ComboBoxFilter5.Name = "ComboBoxFilter5"
        Me.ComboBoxFilter5.Size = New System.Drawing.Size(164, 23)
        Me.ComboBoxFilter5.Sorted = True
        Me.ComboBoxFilter5.TabIndex = 115
        '
        'LabelFilter4
        '
        Me.LabelFilter4.BackColor = System.Drawing.Color.Transparent
        Me.LabelFilter4.Font = New System.Drawing.Font("", 10.2!)
        Me.LabelFilter4.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter4.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter4.Location = New System.Drawing.Point(15, 219)
        Me.LabelFilter4.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LabelFilter4.Name = "LabelFilter4"
        Me.LabelFilter4.Size = New System.Drawing.Size(187, 23)
        Me.LabelFilter4.TabIndex = 112
        Me.LabelFilter4.Tag = ""
        Me.LabelFilter4.Text = ""
        Me.LabelFilter4.UseCompatibleTextRendering = True
        '
        'LabelFilter7
        '
        Me.LabelFilter7.BackColor = System.Drawing.Color.Transparent
        Me.LabelFilter7.Font = New System.Drawing.Font("", 10.2!)
        Me.LabelFilter7.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter7.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter7.Location = New System.Drawing.Point(15, 332)
        Me.LabelFilter7.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LabelFilter7.Name = "LabelFilter7"
        Me.LabelFilter7.Size = New System.Drawing.Size(65, 23)
        Me.LabelFilter7.TabIndex = 112
        Me.LabelFilter7.Tag = ""
        Me.LabelFilter7.Text = ""
        Me.LabelFilter7.UseCompatibleTextRendering = True
        '
        'LabelFilter8
        '
        Me.LabelFilter8.BackColor = System.Drawing.Color.Transparent
        Me.LabelFilter8.Font = New System.Drawing.Font("", 10.2!)
        Me.LabelFilter8.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter8.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter8.Location = New System.Drawing.Point(15, 362)
        Me.LabelFilter8.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LabelFilter8.Name = "LabelFilter8"
        Me.LabelFilter8.Size = New System.Drawing.Size(50, 23)
        Me.LabelFilter8.TabIndex = 112
        Me.LabelFilter8.Tag = ""
        Me.LabelFilter8.Text = ""
        Me.LabelFilter8.UseCompatibleTextRendering = True
        '
        'TextBoxFilter4Min
        '
        Me.TextBoxFilter4Min.AbstandDesc = 0
        Me.TextBoxFilter4Min.AbstandHoehe = 23
        Me.TextBoxFilter4Min.AllowDrop = True
        Me.TextBoxFilter4Min.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxFilter4Min.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxFilter4Min.DescBold = False
        Me.TextBoxFilter4Min.Font = New System.Drawing.Font("", 10.2!)
        Me.TextBoxFilter4Min.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxFilter4Min.HideSelection = True
        Me.TextBoxFilter4Min.Location = New System.Drawing.Point(86, 242)
        Me.TextBoxFilter4Min.LocationOffset = New System.Drawing.Point(0, 0)
        Me.TextBoxFilter4Min.MaxDecimalPlaces = 6
        Me.TextBoxFilter4Min.Name = "TextBoxFilter4Min"
        Me.TextBoxFilter4Min.NumericOnly = True
        Me.TextBoxFilter4Min.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxFilter4Min.Size = New System.Drawing.Size(100, 23)
        Me.TextBoxFilter4Min.TabIndex = 113
        Me.TextBoxFilter4Min.Tag = Nothing
        Me.TextBoxFilter4Min.TextDesc = ""
        Me.TextBoxFilter4Min.TextFormat = ""
        Me.TextBoxFilter4Min.TextUnit = ""
        Me.TextBoxFilter4Min.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.TextBoxFilter4Min.WidthDesc = 50
        Me.TextBoxFilter4Min.WidthUnit = 0
        Me.TextBoxFilter4Min.WidthValue = 50
        '
        'TextBoxFilter4Max
        '
        Me.TextBoxFilter4Max.AbstandDesc = 0
        Me.TextBoxFilter4Max.AbstandHoehe = 23
        Me.TextBoxFilter4Max.AllowDrop = True
        Me.TextBoxFilter4Max.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxFilter4Max.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxFilter4Max.DescBold = False
        Me.TextBoxFilter4Max.Font = New System.Drawing.Font("", 10.2!)
        Me.TextBoxFilter4Max.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxFilter4Max.HideSelection = True
        Me.TextBoxFilter4Max.Location = New System.Drawing.Point(189, 242)
        Me.TextBoxFilter4Max.LocationOffset = New System.Drawing.Point(0, 0)
        Me.TextBoxFilter4Max.MaxDecimalPlaces = 6
        Me.TextBoxFilter4Max.Name = "TextBoxFilter4Max"
        Me.TextBoxFilter4Max.NumericOnly = True
        Me.TextBoxFilter4Max.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxFilter4Max.Size = New System.Drawing.Size(110, 23)
        Me.TextBoxFilter4Max.TabIndex = 114
        Me.TextBoxFilter4Max.Tag = Nothing
        Me.TextBoxFilter4Max.TextDesc = ""
        Me.TextBoxFilter4Max.TextFormat = ""
        Me.TextBoxFilter4Max.TextUnit = ""
        Me.TextBoxFilter4Max.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.TextBoxFilter4Max.WidthDesc = 30
        Me.TextBoxFilter4Max.WidthUnit = 30
        Me.TextBoxFilter4Max.WidthValue = 50
        '
        'TextBoxFilter7Min
        '
        Me.TextBoxFilter7Min.AbstandDesc = 0
        Me.TextBoxFilter7Min.AbstandHoehe = 23
        Me.TextBoxFilter7Min.AllowDrop = True
        Me.TextBoxFilter7Min.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxFilter7Min.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxFilter7Min.DescBold = False
        Me.TextBoxFilter7Min.Font = New System.Drawing.Font("", 10.2!)
        Me.TextBoxFilter7Min.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxFilter7Min.HideSelection = True
        Me.TextBoxFilter7Min.Location = New System.Drawing.Point(86, 332)
        Me.TextBoxFilter7Min.LocationOffset = New System.Drawing.Point(0, 0)
        Me.TextBoxFilter7Min.MaxDecimalPlaces = 6
        Me.TextBoxFilter7Min.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextBoxFilter7Min.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextBoxFilter7Min.Name = "TextBoxFilter7Min"
        Me.TextBoxFilter7Min.NumericOnly = True
        Me.TextBoxFilter7Min.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxFilter7Min.Size = New System.Drawing.Size(100, 23)
        Me.TextBoxFilter7Min.TabIndex = 113
        Me.TextBoxFilter7Min.Tag = Nothing
        Me.TextBoxFilter7Min.TextDesc = ""
        Me.TextBoxFilter7Min.TextValue = ""
        Me.TextBoxFilter7Min.TextUnit = ""
        Me.TextBoxFilter7Min.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.TextBoxFilter7Min.ValueMask = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.TextBoxFilter7Min.WidthDesc = 50
        Me.TextBoxFilter7Min.WidthUnit = 0
        Me.TextBoxFilter7Min.WidthValue = 50
        '
        'TextBoxFilter7Max
        '
        Me.TextBoxFilter7Max.AbstandDesc = 0
        Me.TextBoxFilter7Max.AbstandHoehe = 23
        Me.TextBoxFilter7Max.AllowDrop = True
        Me.TextBoxFilter7Max.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxFilter7Max.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxFilter7Max.DescBold = False
        Me.TextBoxFilter7Max.Font = New System.Drawing.Font("", 10.2!)
        Me.TextBoxFilter7Max.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxFilter7Max.HideSelection = True
        Me.TextBoxFilter7Max.Location = New System.Drawing.Point(189, 332)
        Me.TextBoxFilter7Max.LocationOffset = New System.Drawing.Point(0, 0)
        Me.TextBoxFilter7Max.MaxDecimalPlaces = 6
        Me.TextBoxFilter7Max.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextBoxFilter7Max.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextBoxFilter7Max.Name = "TextBoxFilter7Max"
        Me.TextBoxFilter7Max.NumericOnly = True
        Me.TextBoxFilter7Max.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxFilter7Max.Size = New System.Drawing.Size(110, 23)
        Me.TextBoxFilter7Max.TabIndex = 114
        Me.TextBoxFilter7Max.Tag = Nothing
        Me.TextBoxFilter7Max.TextDesc = ""
        Me.TextBoxFilter7Max.TextValue = ""
        Me.TextBoxFilter7Max.TextUnit = ""
        Me.TextBoxFilter7Max.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.TextBoxFilter7Max.ValueMask = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.TextBoxFilter7Max.WidthDesc = 30
        Me.TextBoxFilter7Max.WidthUnit = 30
        Me.TextBoxFilter7Max.WidthValue = 50
        '
        'TextBoxFilter8Min
        '
        Me.TextBoxFilter8Min.AbstandDesc = 0
        Me.TextBoxFilter8Min.AbstandHoehe = 23
        Me.TextBoxFilter8Min.AllowDrop = True
        Me.TextBoxFilter8Min.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxFilter8Min.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxFilter8Min.DescBold = False
        Me.TextBoxFilter8Min.Font = New System.Drawing.Font("", 10.2!)
        Me.TextBoxFilter8Min.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxFilter8Min.HideSelection = True
        Me.TextBoxFilter8Min.Location = New System.Drawing.Point(86, 362)
        Me.TextBoxFilter8Min.LocationOffset = New System.Drawing.Point(0, 0)
        Me.TextBoxFilter8Min.MaxDecimalPlaces = 6
        Me.TextBoxFilter8Min.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextBoxFilter8Min.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextBoxFilter8Min.Name = "TextBoxFilter8Min"
        Me.TextBoxFilter8Min.NumericOnly = True
        Me.TextBoxFilter8Min.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxFilter8Min.Size = New System.Drawing.Size(100, 23)
        Me.TextBoxFilter8Min.TabIndex = 113
        Me.TextBoxFilter8Min.Tag = Nothing
        Me.TextBoxFilter8Min.TextDesc = ""
        Me.TextBoxFilter8Min.TextValue = ""
        Me.TextBoxFilter8Min.TextUnit = ""
        Me.TextBoxFilter8Min.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.TextBoxFilter8Min.ValueMask = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.TextBoxFilter8Min.WidthDesc = 50
        Me.TextBoxFilter8Min.WidthUnit = 0
        Me.TextBoxFilter8Min.WidthValue = 50
        '
        'TextBoxFilter8Max
        '
        Me.TextBoxFilter8Max.AbstandDesc = 0
        Me.TextBoxFilter8Max.AbstandHoehe = 23
        Me.TextBoxFilter8Max.AllowDrop = True
        Me.TextBoxFilter8Max.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxFilter8Max.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxFilter8Max.DescBold = False
        Me.TextBoxFilter8Max.Font = New System.Drawing.Font("", 10.2!)
        Me.TextBoxFilter8Max.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxFilter8Max.HideSelection = True
        Me.TextBoxFilter8Max.Location = New System.Drawing.Point(189, 362)
        Me.TextBoxFilter8Max.LocationOffset = New System.Drawing.Point(0, 0)
        Me.TextBoxFilter8Max.MaxDecimalPlaces = 6
        Me.TextBoxFilter8Max.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextBoxFilter8Max.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextBoxFilter8Max.Name = "TextBoxFilter8Max"
        Me.TextBoxFilter8Max.NumericOnly = True
        Me.TextBoxFilter8Max.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxFilter8Max.Size = New System.Drawing.Size(110, 23)
        Me.TextBoxFilter8Max.TabIndex = 114
        Me.TextBoxFilter8Max.Tag = Nothing
        Me.TextBoxFilter8Max.TextDesc = ""
        Me.TextBoxFilter8Max.TextValue = ""
        Me.TextBoxFilter8Max.TextUnit = ""
        Me.TextBoxFilter8Max.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.TextBoxFilter8Max.ValueMask = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.TextBoxFilter8Max.WidthDesc = 30
        Me.TextBoxFilter8Max.WidthUnit = 30
        Me.TextBoxFilter8Max.WidthValue = 50
        '
        'LabelFilter3
        '
        Me.LabelFilter3.BackColor = System.Drawing.Color.Transparent
        Me.LabelFilter3.Font = New System.Drawing.Font("", 10.2!)
        Me.LabelFilter3.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter3.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter3.Location = New System.Drawing.Point(15, 166)
        Me.LabelFilter3.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LabelFilter3.Name = "LabelFilter3"
        Me.LabelFilter3.Size = New System.Drawing.Size(181, 23)
        Me.LabelFilter3.TabIndex = 109
        Me.LabelFilter3.Tag = ""
        Me.LabelFilter3.Text = ""
        Me.LabelFilter3.UseCompatibleTextRendering = True
        '
        'TextBoxFilter3Min
        '
        Me.TextBoxFilter3Min.AbstandDesc = 0
        Me.TextBoxFilter3Min.AbstandHoehe = 23
        Me.TextBoxFilter3Min.AllowDrop = True
        Me.TextBoxFilter3Min.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxFilter3Min.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxFilter3Min.DescBold = False
        Me.TextBoxFilter3Min.Font = New System.Drawing.Font("", 10.2!)
        Me.TextBoxFilter3Min.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxFilter3Min.HideSelection = True
        Me.TextBoxFilter3Min.Location = New System.Drawing.Point(86, 189)
        Me.TextBoxFilter3Min.LocationOffset = New System.Drawing.Point(0, 0)
        Me.TextBoxFilter3Min.MaxDecimalPlaces = 6
        Me.TextBoxFilter3Min.Name = "TextBoxFilter3Min"
        Me.TextBoxFilter3Min.NumericOnly = True
        Me.TextBoxFilter3Min.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxFilter3Min.Size = New System.Drawing.Size(100, 23)
        Me.TextBoxFilter3Min.TabIndex = 110
        Me.TextBoxFilter3Min.Tag = Nothing
        Me.TextBoxFilter3Min.TextDesc = ""
        Me.TextBoxFilter3Min.TextFormat = ""
        Me.TextBoxFilter3Min.TextUnit = ""
        Me.TextBoxFilter3Min.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.TextBoxFilter3Min.WidthDesc = 50
        Me.TextBoxFilter3Min.WidthUnit = 0
        Me.TextBoxFilter3Min.WidthValue = 50
        '
        'TextBoxFilter3Max
        '
        Me.TextBoxFilter3Max.AbstandDesc = 0
        Me.TextBoxFilter3Max.AbstandHoehe = 23
        Me.TextBoxFilter3Max.AllowDrop = True
        Me.TextBoxFilter3Max.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxFilter3Max.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxFilter3Max.DescBold = False
        Me.TextBoxFilter3Max.Font = New System.Drawing.Font("", 10.2!)
        Me.TextBoxFilter3Max.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxFilter3Max.HideSelection = True
        Me.TextBoxFilter3Max.Location = New System.Drawing.Point(189, 189)
        Me.TextBoxFilter3Max.LocationOffset = New System.Drawing.Point(0, 0)
        Me.TextBoxFilter3Max.MaxDecimalPlaces = 6
        Me.TextBoxFilter3Max.Name = "TextBoxFilter3Max"
        Me.TextBoxFilter3Max.NumericOnly = True
        Me.TextBoxFilter3Max.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxFilter3Max.Size = New System.Drawing.Size(110, 23)
        Me.TextBoxFilter3Max.TabIndex = 111
        Me.TextBoxFilter3Max.Tag = Nothing
        Me.TextBoxFilter3Max.TextDesc = ""
        Me.TextBoxFilter3Max.TextFormat = ""
        Me.TextBoxFilter3Max.TextUnit = ""
        Me.TextBoxFilter3Max.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.TextBoxFilter3Max.WidthDesc = 30
        Me.TextBoxFilter3Max.WidthUnit = 30
        Me.TextBoxFilter3Max.WidthValue = 50
        '
        'LabelFilter2
        '
        Me.LabelFilter2.BackColor = System.Drawing.Color.Transparent
        Me.LabelFilter2.Font = New System.Drawing.Font("", 10.2!)
        Me.LabelFilter2.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter2.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter2.Location = New System.Drawing.Point(15, 113)
        Me.LabelFilter2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LabelFilter2.Name = "LabelFilter2"
        Me.LabelFilter2.Size = New System.Drawing.Size(247, 23)
        Me.LabelFilter2.TabIndex = 106
        Me.LabelFilter2.Tag = ""
        Me.LabelFilter2.Text = ""
        Me.LabelFilter2.UseCompatibleTextRendering = True
        '
        'TextBoxFilter2Min
        '
        Me.TextBoxFilter2Min.AbstandDesc = 0
        Me.TextBoxFilter2Min.AbstandHoehe = 23
        Me.TextBoxFilter2Min.AllowDrop = True
        Me.TextBoxFilter2Min.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxFilter2Min.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxFilter2Min.DescBold = False
        Me.TextBoxFilter2Min.Font = New System.Drawing.Font("", 10.2!)
        Me.TextBoxFilter2Min.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxFilter2Min.HideSelection = True
        Me.TextBoxFilter2Min.Location = New System.Drawing.Point(86, 136)
        Me.TextBoxFilter2Min.LocationOffset = New System.Drawing.Point(0, 0)
        Me.TextBoxFilter2Min.MaxDecimalPlaces = 6
        Me.TextBoxFilter2Min.Name = "TextBoxFilter2Min"
        Me.TextBoxFilter2Min.NumericOnly = True
        Me.TextBoxFilter2Min.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxFilter2Min.Size = New System.Drawing.Size(100, 23)
        Me.TextBoxFilter2Min.TabIndex = 107
        Me.TextBoxFilter2Min.Tag = Nothing
        Me.TextBoxFilter2Min.TextDesc = ""
        Me.TextBoxFilter2Min.TextFormat = ""
        Me.TextBoxFilter2Min.TextUnit = ""
        Me.TextBoxFilter2Min.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.TextBoxFilter2Min.WidthDesc = 50
        Me.TextBoxFilter2Min.WidthUnit = 0
        Me.TextBoxFilter2Min.WidthValue = 50
        '
        'TextBoxFilter2Max
        '
        Me.TextBoxFilter2Max.AbstandDesc = 0
        Me.TextBoxFilter2Max.AbstandHoehe = 23
        Me.TextBoxFilter2Max.AllowDrop = True
        Me.TextBoxFilter2Max.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxFilter2Max.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxFilter2Max.DescBold = False
        Me.TextBoxFilter2Max.Font = New System.Drawing.Font("", 10.2!)
        Me.TextBoxFilter2Max.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TextBoxFilter2Max.HideSelection = True
        Me.TextBoxFilter2Max.Location = New System.Drawing.Point(189, 136)
        Me.TextBoxFilter2Max.LocationOffset = New System.Drawing.Point(0, 0)
        Me.TextBoxFilter2Max.MaxDecimalPlaces = 6
        Me.TextBoxFilter2Max.Name = "TextBoxFilter2Max"
        Me.TextBoxFilter2Max.NumericOnly = True
        Me.TextBoxFilter2Max.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxFilter2Max.Size = New System.Drawing.Size(110, 23)
        Me.TextBoxFilter2Max.TabIndex = 108
        Me.TextBoxFilter2Max.Tag = Nothing
        Me.TextBoxFilter2Max.TextDesc = ""
        Me.TextBoxFilter2Max.TextFormat = ""
        Me.TextBoxFilter2Max.TextUnit = ""
        Me.TextBoxFilter2Max.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.TextBoxFilter2Max.WidthDesc = 30
        Me.TextBoxFilter2Max.WidthUnit = 30
        Me.TextBoxFilter2Max.WidthValue = 50
        '
        'LabelFilter6
        '
        Me.LabelFilter6.BackColor = System.Drawing.Color.Transparent
        Me.LabelFilter6.Font = New System.Drawing.Font("", 10.2!)
        Me.LabelFilter6.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter6.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter6.Location = New System.Drawing.Point(15, 302)
        Me.LabelFilter6.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LabelFilter6.Name = "LabelFilter6"
        Me.LabelFilter6.Size = New System.Drawing.Size(63, 23)
        Me.LabelFilter6.TabIndex = 105
        Me.LabelFilter6.Tag = ""
        Me.LabelFilter6.Text = ""
        Me.LabelFilter6.UseCompatibleTextRendering = True
        '
        'LabelFilter5
        '
        Me.LabelFilter5.BackColor = System.Drawing.Color.Transparent
        Me.LabelFilter5.Font = New System.Drawing.Font("", 10.2!)
        Me.LabelFilter5.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter5.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter5.Location = New System.Drawing.Point(15, 272)
        Me.LabelFilter5.Margin = New System.Windows.Forms.Padding(2, 5, 0, 0)
        Me.LabelFilter5.Name = "LabelFilter5"
        Me.LabelFilter5.Size = New System.Drawing.Size(117, 23)
        Me.LabelFilter5.TabIndex = 104
        Me.LabelFilter5.Tag = ""
        Me.LabelFilter5.Text = ""
        Me.LabelFilter5.UseCompatibleTextRendering = True
        '
        'ButtonNavFilter
        '
        Me.ButtonNavFilter.AllowDrop = True
        Me.ButtonNavFilter.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ButtonNavFilter.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.ButtonNavFilter.BackgroundImage = CType(resources.GetObject("ButtonNavFilter.BackgroundImage"), System.Drawing.Image)
        Me.ButtonNavFilter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonNavFilter.Enabled = False
        Me.ButtonNavFilter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ButtonNavFilter.Location = New System.Drawing.Point(257, 432)
        Me.ButtonNavFilter.Name = "ButtonNavFilter"
        Me.ButtonNavFilter.NavigationControl = Nothing
        Me.ButtonNavFilter.NextControl = Nothing
        Me.ButtonNavFilter.PreviousControl = Nothing
        Me.ButtonNavFilter.Size = New System.Drawing.Size(105, 23)
        Me.ButtonNavFilter.TabIndex = 103
        Me.ButtonNavFilter.Tag = ""
        Me.ButtonNavFilter.UseVisualStyleBackColor = False
        '
        'CheckBoxFilter5
        '
        Me.CheckBoxFilter5.Location = New System.Drawing.Point(0, 272)
        Me.CheckBoxFilter5.Name = "CheckBoxFilter5"
        Me.CheckBoxFilter5.Size = New System.Drawing.Size(15, 25)
        Me.CheckBoxFilter5.TabIndex = 121
        Me.CheckBoxFilter5.UseVisualStyleBackColor = True
        '
        'CheckBoxFilter6
        '
        Me.CheckBoxFilter6.Location = New System.Drawing.Point(0, 302)
        Me.CheckBoxFilter6.Name = "CheckBoxFilter6"
        Me.CheckBoxFilter6.Size = New System.Drawing.Size(15, 23)
        Me.CheckBoxFilter6.TabIndex = 122
        Me.CheckBoxFilter6.UseVisualStyleBackColor = True
        '
        'CheckBoxFilter2
        '
        Me.CheckBoxFilter2.Location = New System.Drawing.Point(0, 113)
        Me.CheckBoxFilter2.Name = "CheckBoxFilter2"
        Me.CheckBoxFilter2.Size = New System.Drawing.Size(15, 23)
        Me.CheckBoxFilter2.TabIndex = 123
        Me.CheckBoxFilter2.UseVisualStyleBackColor = True
        '
        'CheckBoxFilter3
        '
        Me.CheckBoxFilter3.Location = New System.Drawing.Point(0, 166)
        Me.CheckBoxFilter3.Name = "CheckBoxFilter3"
        Me.CheckBoxFilter3.Size = New System.Drawing.Size(15, 23)
        Me.CheckBoxFilter3.TabIndex = 124
        Me.CheckBoxFilter3.UseVisualStyleBackColor = True
        '
        'CheckBoxFilter4
        '
        Me.CheckBoxFilter4.Location = New System.Drawing.Point(0, 219)
        Me.CheckBoxFilter4.Name = "CheckBoxFilter4"
        Me.CheckBoxFilter4.Size = New System.Drawing.Size(15, 23)
        Me.CheckBoxFilter4.TabIndex = 125
        Me.CheckBoxFilter4.UseVisualStyleBackColor = True
        '
        'CheckBoxFilter7
        '
        Me.CheckBoxFilter7.Location = New System.Drawing.Point(0, 332)
        Me.CheckBoxFilter7.Name = "CheckBoxFilter7"
        Me.CheckBoxFilter7.Size = New System.Drawing.Size(15, 23)
        Me.CheckBoxFilter7.TabIndex = 125
        Me.CheckBoxFilter7.UseVisualStyleBackColor = True
        '
        'CheckBoxFilter8
        '
        Me.CheckBoxFilter8.Location = New System.Drawing.Point(0, 362)
        Me.CheckBoxFilter8.Name = "CheckBoxFilter8"
        Me.CheckBoxFilter8.Size = New System.Drawing.Size(15, 23)
        Me.CheckBoxFilter8.TabIndex = 125
        Me.CheckBoxFilter8.UseVisualStyleBackColor = True
        '
        'LabelHits
        '
        Me.LabelHits.BackColor = System.Drawing.Color.Transparent
        Me.LabelHits.Font = New System.Drawing.Font("", 10.2!)
        Me.LabelHits.ForeColor = System.Drawing.Color.Black
        Me.LabelHits.ForeColor = System.Drawing.Color.Black
        Me.LabelHits.Location = New System.Drawing.Point(0, 422)
        Me.LabelHits.Name = "LabelHits"
        Me.LabelHits.Size = New System.Drawing.Size(160, 28)
        Me.LabelHits.TabIndex = 127
        Me.LabelHits.Tag = ""
        Me.LabelHits.Text = ""
        Me.LabelHits.UseCompatibleTextRendering = True
        '
        'LabelHitCount
        '
        Me.LabelHitCount.AutoSize = True
        Me.LabelHitCount.BackColor = System.Drawing.Color.Transparent
        Me.LabelHitCount.Font = New System.Drawing.Font("", 10.2!)
        Me.LabelHitCount.ForeColor = System.Drawing.Color.Black
        Me.LabelHitCount.FormatProvider = Nothing
        Me.LabelHitCount.Location = New System.Drawing.Point(161, 422)
        Me.LabelHitCount.Mask = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.LabelHitCount.MinimumSize = New System.Drawing.Size(35, 23)
        Me.LabelHitCount.Name = "LabelHitCount"
        Me.LabelHitCount.Size = New System.Drawing.Size(35, 23)
        Me.LabelHitCount.TabIndex = 128
        Me.LabelHitCount.Text = ""
        Me.LabelHitCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelHitCount.UseCompatibleTextRendering = True
        Me.LabelHitCount.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'ComboBoxFilter1
        '
        Me.ComboBoxFilter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxFilter1.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxFilter1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilter1.DropDownWidth = 200
        Me.ComboBoxFilter1.Font = New System.Drawing.Font("", 10.1!)
        Me.ComboBoxFilter1.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxFilter1.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxFilter1.Location = New System.Drawing.Point(135, 83)
        Me.ComboBoxFilter1.Name = "ComboBoxFilter1"
        Me.ComboBoxFilter1.Size = New System.Drawing.Size(164, 23)
        Me.ComboBoxFilter1.Sorted = True
        Me.ComboBoxFilter1.TabIndex = 129
        '
        'LabelFilter1
        '
        Me.LabelFilter1.BackColor = System.Drawing.Color.Transparent
        Me.LabelFilter1.Font = New System.Drawing.Font("", 10.2!)
        Me.LabelFilter1.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter1.ForeColor = System.Drawing.Color.Black
        Me.LabelFilter1.Location = New System.Drawing.Point(0, 83)
        Me.LabelFilter1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LabelFilter1.Name = "LabelFilter1"
        Me.LabelFilter1.Size = New System.Drawing.Size(129, 23)
        Me.LabelFilter1.TabIndex = 130
        Me.LabelFilter1.Tag = ""
        Me.LabelFilter1.Text = ""
        Me.LabelFilter1.UseCompatibleTextRendering = True
        '
        'LabelInfo
        '
        Me.LabelInfo.AutoSize = True
        Me.LabelInfo.BackColor = System.Drawing.Color.Transparent
        Me.LabelInfo.Font = New System.Drawing.Font("", 10.2!)
        Me.LabelInfo.ForeColor = System.Drawing.Color.Black
        Me.LabelInfo.ForeColor = System.Drawing.Color.Black
        Me.LabelInfo.Location = New System.Drawing.Point(15, 87)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(0, 20)
        Me.LabelInfo.TabIndex = 131
        Me.LabelInfo.Text = Nothing
        Me.LabelInfo.UseCompatibleTextRendering = True
        '
        'CheckBoxFilter9
        '
        Me.CheckBoxFilter9.BackColor = System.Drawing.Color.White
        Me.CheckBoxFilter9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBoxFilter9.Font = New System.Drawing.Font("", 10.2!)
        Me.CheckBoxFilter9.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxFilter9.Location = New System.Drawing.Point(0, 392)
        Me.CheckBoxFilter9.Name = "CheckBoxFilter9"
        Me.CheckBoxFilter9.Size = New System.Drawing.Size(94, 23)
        Me.CheckBoxFilter9.TabIndex = 132
        Me.CheckBoxFilter9.Tag = ""
        Me.CheckBoxFilter9.Text = ""
        Me.CheckBoxFilter9.UseCompatibleTextRendering = True
        Me.CheckBoxFilter9.UseVisualStyleBackColor = True
        '
        'CheckBoxOption
        '
        Me.CheckBoxOption.BackColor = System.Drawing.Color.White
        Me.CheckBoxOption.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBoxOption.Font = New System.Drawing.Font("", 10.2!)
        Me.CheckBoxOption.ForeColor = System.Drawing.Color.Black
        Me.CheckBoxOption.Location = New System.Drawing.Point(0, 53)
        Me.CheckBoxOption.Name = "CheckBoxOption"
        Me.CheckBoxOption.Size = New System.Drawing.Size(313, 23)
        Me.CheckBoxOption.TabIndex = 132
        Me.CheckBoxOption.Tag = ""
        Me.CheckBoxOption.Text = ""
        Me.CheckBoxOption.UseCompatibleTextRendering = True
        Me.CheckBoxOption.UseVisualStyleBackColor = True
        '
        'ComboBoxFilter9
        '
        Me.ComboBoxFilter9.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxFilter9.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxFilter9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilter9.DropDownWidth = 120
        Me.ComboBoxFilter9.Font = New System.Drawing.Font("", 10.1!)
        Me.ComboBoxFilter9.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxFilter9.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxFilter9.Location = New System.Drawing.Point(135, 392)
        Me.ComboBoxFilter9.Name = "ComboBoxFilter9"
        Me.ComboBoxFilter9.Size = New System.Drawing.Size(164, 23)
        Me.ComboBoxFilter9.Sorted = True
        Me.ComboBoxFilter9.TabIndex = 133
        '
        'PictureBoxFilterSet
        '
        Me.PictureBoxFilterSet.AllowDrop = True
        Me.PictureBoxFilterSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.PictureBoxFilterSet.BackgroundImage = CType(resources.GetObject("PictureBoxFilterSet.BackgroundImage"), System.Drawing.Image)
        Me.PictureBoxFilterSet.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBoxFilterSet.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PictureBoxFilterSet.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.PictureBoxFilterSet.Location = New System.Drawing.Point(276, 23)
        Me.PictureBoxFilterSet.Name = "PictureBoxFilterSet"
        Me.PictureBoxFilterSet.Size = New System.Drawing.Size(23, 23)
        Me.PictureBoxFilterSet.TabIndex = 137
        Me.PictureBoxFilterSet.TabStop = False
        Me.PictureBoxFilterSet.Tag = ""
        Me.PictureBoxFilterSet.Text = ""
        '
        'LabelTitle
        '
        Me.LabelTitle.BackColor = System.Drawing.Color.Transparent
        Me.LabelTitle.Font = New System.Drawing.Font("", 10.2!)
        Me.LabelTitle.ForeColor = System.Drawing.Color.Black
        Me.LabelTitle.ForeColor = System.Drawing.Color.Black
        Me.LabelTitle.Location = New System.Drawing.Point(20, 0)
        Me.LabelTitle.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LabelTitle.Name = "LabelTitle"
        Me.LabelTitle.Size = New System.Drawing.Size(301, 23)
        Me.LabelTitle.TabIndex = 135
        Me.LabelTitle.Tag = ""
        Me.LabelTitle.Text = ""
        Me.LabelTitle.UseCompatibleTextRendering = True
        '
        'ComboBoxFilterSet
        '
        Me.ComboBoxFilterSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxFilterSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(249, Byte), Integer), CType(CType(178, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ComboBoxFilterSet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFilterSet.DropDownWidth = 245
        Me.ComboBoxFilterSet.Enabled = False
        Me.ComboBoxFilterSet.Font = New System.Drawing.Font("", 10.1!)
        Me.ComboBoxFilterSet.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxFilterSet.ForeColor = System.Drawing.Color.Black
        Me.ComboBoxFilterSet.Location = New System.Drawing.Point(20, 23)
        Me.ComboBoxFilterSet.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.ComboBoxFilterSet.Name = "ComboBoxFilterSet"
        Me.ComboBoxFilterSet.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.ComboBoxFilterSet.Size = New System.Drawing.Size(250, 23)
        Me.ComboBoxFilterSet.Sorted = True
        Me.ComboBoxFilterSet.TabIndex = 138
        '
        'CheckBoxTitle
        '
        Me.CheckBoxTitle.Font = New System.Drawing.Font("", 9.0!)
        Me.CheckBoxTitle.Location = New System.Drawing.Point(0, 0)
        Me.CheckBoxTitle.Name = "CheckBoxTitle"
        Me.CheckBoxTitle.Size = New System.Drawing.Size(15, 23)
        Me.CheckBoxTitle.TabIndex = 134
        Me.CheckBoxTitle.UseVisualStyleBackColor = True
        '
        'UserFilterPVModule
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.PictureBoxFilterSet)
        Me.Controls.Add(Me.LabelTitle)
        Me.Controls.Add(Me.ComboBoxFilterSet)
        Me.Controls.Add(Me.CheckBoxTitle)
        Me.Controls.Add(Me.ComboBoxFilter9)
        Me.Controls.Add(Me.CheckBoxFilter9)
        Me.Controls.Add(Me.CheckBoxOption)
        Me.Controls.Add(Me.LabelInfo)
        Me.Controls.Add(Me.LabelFilter1)
        Me.Controls.Add(Me.ComboBoxFilter1)
        Me.Controls.Add(Me.TextBoxFilter3Min)
        Me.Controls.Add(Me.TextBoxFilter2Min)
        Me.Controls.Add(Me.ComboBoxFilter6)
        Me.Controls.Add(Me.LabelHitCount)
        Me.Controls.Add(Me.ComboBoxFilter5)
        Me.Controls.Add(Me.CheckBoxFilter5)
        Me.Controls.Add(Me.LabelFilter4)
        Me.Controls.Add(Me.LabelFilter7)
        Me.Controls.Add(Me.LabelFilter8)
        Me.Controls.Add(Me.TextBoxFilter4Min)
        Me.Controls.Add(Me.TextBoxFilter4Max)
        Me.Controls.Add(Me.TextBoxFilter7Min)
        Me.Controls.Add(Me.TextBoxFilter7Max)
        Me.Controls.Add(Me.TextBoxFilter8Min)
        Me.Controls.Add(Me.TextBoxFilter8Max)
        Me.Controls.Add(Me.LabelFilter3)
        Me.Controls.Add(Me.TextBoxFilter3Max)
        Me.Controls.Add(Me.LabelFilter2)
        Me.Controls.Add(Me.TextBoxFilter2Max)
        Me.Controls.Add(Me.LabelFilter6)
        Me.Controls.Add(Me.LabelFilter5)
        Me.Controls.Add(Me.ButtonNavFilter)
        Me.Controls.Add(Me.CheckBoxFilter6)
        Me.Controls.Add(Me.CheckBoxFilter2)
        Me.Controls.Add(Me.CheckBoxFilter3)
        Me.Controls.Add(Me.CheckBoxFilter4)
        Me.Controls.Add(Me.CheckBoxFilter7)
        Me.Controls.Add(Me.CheckBoxFilter8)
        Me.Controls.Add(Me.LabelHits)
        Me.Name = "UserFilterPVModule"
        Me.Size = New System.Drawing.Size(324, 449)
        CType(Me.PictureBoxFilterSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ComboBoxFilter6 As Galnelio.Controls.ComboBox
    Friend WithEvents ComboBoxFilter5 As Galnelio.Controls.ComboBox
    Friend WithEvents LabelFilter4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelFilter7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelFilter8 As Galnelio.Controls.LabelLanguage
    Friend WithEvents TextBoxFilter4Min As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxFilter4Max As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxFilter7Min As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents TextBoxFilter7Max As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents TextBoxFilter8Min As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents TextBoxFilter8Max As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents LabelFilter3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents TextBoxFilter3Min As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxFilter3Max As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents LabelFilter2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents TextBoxFilter2Min As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxFilter2Max As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents LabelFilter6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelFilter5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents ButtonNavFilter As Galnelio.Controls.ButtonNavLanguage
    Friend WithEvents CheckBoxFilter5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFilter6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFilter2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFilter3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFilter4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFilter7 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxFilter8 As System.Windows.Forms.CheckBox
    Friend WithEvents LabelHits As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelHitCount As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents ComboBoxFilter1 As Galnelio.Controls.ComboBox
    Friend WithEvents LabelFilter1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelInfo As Galnelio.Controls.LabelLanguage
    Friend WithEvents CheckBoxFilter9 As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBoxOption As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ComboBoxFilter9 As Galnelio.Controls.ComboBox
    Friend WithEvents PictureBoxFilterSet As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents LabelTitle As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBoxFilterSet As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents CheckBoxTitle As System.Windows.Forms.CheckBox
End Class
End Namespace
