Namespace GUI.Basis
Partial Class UserAuswahlModul
    Inherits Galnelio.UserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich. Verwenden Sie nicht 
    'den Code-Editor zu bearbeiten.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserAuswahlModul))
        Me.Label_HG = New Galnelio.Controls.Label()
        Me.LabelLanguage_Hinweis = New Galnelio.Controls.LabelLanguage()
        Me.LabelDescriptionValueUnit_AttributeNameInverter = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelDescriptionValueUnit_Attribute8 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelDescriptionValueUnit_AttributeCountMetalla = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelDescriptionValueUnit_AimBatteryDischarge = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelDescriptionValueUnit_Attribute7 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelDescriptionValueUnit_Attribute9 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelDescriptionValueUnit_AttributeCountPVModule = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelDescriptionValueUnit_AttributeCountClickfit = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.ComboBox_Hersteller = New Galnelio.Controls.ComboBox()
        Me.Label_CBModule = New Galnelio.Controls.LabelLanguage()
        Me.ComboBox_Module = New Galnelio.Controls.ComboBox()
        Me.PictureBoxLanguage_CheckBoxPositionOfPVField = New Galnelio.Controls.PictureBoxLanguage()
        Me.Label_CBHersteller = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage_MacroHG = New Galnelio.Controls.LabelLanguage()
        Me.ButtonFunktion_Details = New Galnelio.Controls.ButtonNavLanguage()
        Me.ButtonFunktionAttribute_Date = New Galnelio.Controls.ButtonNavLanguage()
        Me.UserFilterPVModule = New GUI.PVGenerator.UserFilterPVModule()
        Me.SuspendLayout()
        '
        'ButtonFunktionAttribute_Date
        '
        Me.ButtonFunktionAttribute_Date.BackColor = System.Drawing.Color.Transparent
        Me.ButtonFunktionAttribute_Date.Location = New System.Drawing.Point(27, 448)
        Me.ButtonFunktionAttribute_Date.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ButtonFunktionAttribute_Date.Name = "ButtonFunktionAttribute_Date"
        Me.ButtonFunktionAttribute_Date.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.ButtonFunktionAttribute_Date.Size = New System.Drawing.Size(185, 27)
        Me.ButtonFunktionAttribute_Date.TabIndex = 49
        Me.ButtonFunktionAttribute_Date.Text = "ButtonFunktionAttribute_Date"
        Me.ButtonFunktionAttribute_Date.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ButtonFunktionAttribute_Date.TabStop = False
        '
        'ButtonFunktion_Details
        '
        Me.ButtonFunktion_Details.BackColor = System.Drawing.Color.Transparent
        Me.ButtonFunktion_Details.Location = New System.Drawing.Point(49, 445)
        Me.ButtonFunktion_Details.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.ButtonFunktion_Details.Name = "ButtonFunktion_Details"
        Me.ButtonFunktion_Details.Size = New System.Drawing.Size(159, 27)
        Me.ButtonFunktion_Details.TabIndex = 48
        Me.ButtonFunktion_Details.Text = ""
        Me.ButtonFunktion_Details.TextLanguage = ""
        Me.ButtonFunktion_Details.TabStop = False
        '
        'LabelDescriptionValueUnit_AttributeCountClickfit
        '
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.AutoSize = True
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.Font = Galnelio.Globals.Fonts.Standard
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.Location = New System.Drawing.Point(5, 124)
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.Margin = New System.Windows.Forms.Padding(10, 3, 10, 0)
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.Name = "LabelDescriptionValueUnit_AttributeCountClickfit"
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.Size = New System.Drawing.Size(175, 23)
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.TabIndex = 47
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.TextLanguage = Nothing
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.LanguageDescription = ""
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.LanguageUnit = ""
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.WidthDescription = 80
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.WidthUnit = 25
        Me.LabelDescriptionValueUnit_AttributeCountClickfit.WidthValue = 70
        '
        'LabelDescriptionValueUnit_AttributeCountPVModule
        '
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.AutoSize = True
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.Font = Galnelio.Globals.Fonts.Standard
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.Location = New System.Drawing.Point(5, 158)
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.Margin = New System.Windows.Forms.Padding(10, 3, 10, 0)
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.Name = "LabelDescriptionValueUnit_AttributeCountPVModule"
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.Size = New System.Drawing.Size(163, 23)
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.TabIndex = 46
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.TextLanguage = Nothing
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.LanguageDescription = ""
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.LanguageDescriptionTooltip = ""
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.LanguageUnit = ""
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.WidthDescription = 118
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.WidthUnit = 14
        Me.LabelDescriptionValueUnit_AttributeCountPVModule.WidthValue = 31
        '
        'LabelDescriptionValueUnit_Attribute9
        '
        Me.LabelDescriptionValueUnit_Attribute9.AutoSize = True
        Me.LabelDescriptionValueUnit_Attribute9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelDescriptionValueUnit_Attribute9.Font = Galnelio.Globals.Fonts.Standard
        Me.LabelDescriptionValueUnit_Attribute9.Location = New System.Drawing.Point(5, 244)
        Me.LabelDescriptionValueUnit_Attribute9.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LabelDescriptionValueUnit_Attribute9.Name = "LabelDescriptionValueUnit_Attribute9"
        Me.LabelDescriptionValueUnit_Attribute9.Size = New System.Drawing.Size(175, 23)
        Me.LabelDescriptionValueUnit_Attribute9.TabIndex = 45
        Me.LabelDescriptionValueUnit_Attribute9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelDescriptionValueUnit_Attribute9.TextLanguage = Nothing
        Me.LabelDescriptionValueUnit_Attribute9.LanguageDescription = ""
        Me.LabelDescriptionValueUnit_Attribute9.LanguageUnit = ""
        Me.LabelDescriptionValueUnit_Attribute9.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.LabelDescriptionValueUnit_Attribute9.WidthDescription = 90
        Me.LabelDescriptionValueUnit_Attribute9.WidthUnit = 25
        Me.LabelDescriptionValueUnit_Attribute9.WidthValue = 60
        '
        'LabelDescriptionValueUnit_Attribute7
        '
        Me.LabelDescriptionValueUnit_Attribute7.AutoSize = True
        Me.LabelDescriptionValueUnit_Attribute7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelDescriptionValueUnit_Attribute7.Font = Galnelio.Globals.Fonts.Standard
        Me.LabelDescriptionValueUnit_Attribute7.Location = New System.Drawing.Point(5, 210)
        Me.LabelDescriptionValueUnit_Attribute7.Margin = New System.Windows.Forms.Padding(10, 3, 10, 0)
        Me.LabelDescriptionValueUnit_Attribute7.Name = "LabelDescriptionValueUnit_Attribute7"
        Me.LabelDescriptionValueUnit_Attribute7.Size = New System.Drawing.Size(175, 23)
        Me.LabelDescriptionValueUnit_Attribute7.TabIndex = 44
        Me.LabelDescriptionValueUnit_Attribute7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelDescriptionValueUnit_Attribute7.TextLanguage = Nothing
        Me.LabelDescriptionValueUnit_Attribute7.LanguageDescription = ""
        Me.LabelDescriptionValueUnit_Attribute7.LanguageUnit = ""
        Me.LabelDescriptionValueUnit_Attribute7.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.LabelDescriptionValueUnit_Attribute7.WidthDescription = 90
        Me.LabelDescriptionValueUnit_Attribute7.WidthUnit = 25
        Me.LabelDescriptionValueUnit_Attribute7.WidthValue = 60
        '
        'LabelDescriptionValueUnit_AttributeCountEnergyMover
        '
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.AutoSize = True
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.Font = Galnelio.Globals.Fonts.Standard
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.Location = New System.Drawing.Point(5, 176)
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.Margin = New System.Windows.Forms.Padding(10, 3, 10, 0)
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.Name = "LabelDescriptionValueUnit_AttributeCountEnergyMover"
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.Size = New System.Drawing.Size(175, 23)
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.TabIndex = 43
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.TextLanguage = Nothing
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.LanguageDescription = ""
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.LanguageUnit = ""
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.WidthDescription = 90
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.WidthUnit = 25
        Me.LabelDescriptionValueUnit_AttributeCountEnergyMover.WidthValue = 60
        '
        'LabelDescriptionValueUnit_AimBatteryDischarge
        '
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.AutoSize = True
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.Font = Galnelio.Globals.Fonts.Standard
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.Location = New System.Drawing.Point(5, 141)
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.Margin = New System.Windows.Forms.Padding(10, 3, 10, 0)
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.Name = "LabelDescriptionValueUnit_AimBatteryDischarge"
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.Size = New System.Drawing.Size(175, 23)
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.TabIndex = 42
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.TextLanguage = Nothing
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.LanguageDescription = ""
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.LanguageUnit = ""
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.WidthDescription = 90
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.WidthUnit = 25
        Me.LabelDescriptionValueUnit_AimBatteryDischarge.WidthValue = 60
        '
        'LabelDescriptionValueUnit_AttributeCountMetalla
        '
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.AutoSize = True
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.Font = Galnelio.Globals.Fonts.Standard
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.Location = New System.Drawing.Point(5, 107)
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.Margin = New System.Windows.Forms.Padding(10, 0, 10, 0)
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.Name = "LabelDescriptionValueUnit_AttributeCountMetalla"
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.Size = New System.Drawing.Size(175, 23)
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.TabIndex = 41
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.TextLanguage = Nothing
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.LanguageDescription = ""
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.LanguageUnit = ""
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.WidthDescription = 80
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.WidthUnit = 25
        Me.LabelDescriptionValueUnit_AttributeCountMetalla.WidthValue = 70
        '
        'LabelDescriptionValueUnit_Attribute8
        '
        Me.LabelDescriptionValueUnit_Attribute8.AutoSize = True
        Me.LabelDescriptionValueUnit_Attribute8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelDescriptionValueUnit_Attribute8.Font = Galnelio.Globals.Fonts.Standard
        Me.LabelDescriptionValueUnit_Attribute8.Location = New System.Drawing.Point(5, 227)
        Me.LabelDescriptionValueUnit_Attribute8.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.LabelDescriptionValueUnit_Attribute8.Name = "LabelDescriptionValueUnit_Attribute8"
        Me.LabelDescriptionValueUnit_Attribute8.Size = New System.Drawing.Size(175, 23)
        Me.LabelDescriptionValueUnit_Attribute8.TabIndex = 40
        Me.LabelDescriptionValueUnit_Attribute8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelDescriptionValueUnit_Attribute8.TextLanguage = Nothing
        Me.LabelDescriptionValueUnit_Attribute8.LanguageDescription = ""
        Me.LabelDescriptionValueUnit_Attribute8.LanguageUnit = ""
        Me.LabelDescriptionValueUnit_Attribute8.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.LabelDescriptionValueUnit_Attribute8.WidthDescription = 90
        Me.LabelDescriptionValueUnit_Attribute8.WidthUnit = 25
        Me.LabelDescriptionValueUnit_Attribute8.WidthValue = 60
        '
        'LabelDescriptionValueUnit_AttributeNameInverter
        '
        Me.LabelDescriptionValueUnit_AttributeNameInverter.AutoSize = True
        Me.LabelDescriptionValueUnit_AttributeNameInverter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelDescriptionValueUnit_AttributeNameInverter.Font = Galnelio.Globals.Fonts.Standard
        Me.LabelDescriptionValueUnit_AttributeNameInverter.Location = New System.Drawing.Point(5, 193)
        Me.LabelDescriptionValueUnit_AttributeNameInverter.Margin = New System.Windows.Forms.Padding(10, 3, 10, 0)
        Me.LabelDescriptionValueUnit_AttributeNameInverter.Name = "LabelDescriptionValueUnit_AttributeNameInverter"
        Me.LabelDescriptionValueUnit_AttributeNameInverter.Size = New System.Drawing.Size(175, 23)
        Me.LabelDescriptionValueUnit_AttributeNameInverter.TabIndex = 39
        Me.LabelDescriptionValueUnit_AttributeNameInverter.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LabelDescriptionValueUnit_AttributeNameInverter.TextLanguage = Nothing
        Me.LabelDescriptionValueUnit_AttributeNameInverter.LanguageDescription = ""
        Me.LabelDescriptionValueUnit_AttributeNameInverter.LanguageUnit = ""
        Me.LabelDescriptionValueUnit_AttributeNameInverter.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.LabelDescriptionValueUnit_AttributeNameInverter.WidthDescription = 90
        Me.LabelDescriptionValueUnit_AttributeNameInverter.WidthUnit = 25
        Me.LabelDescriptionValueUnit_AttributeNameInverter.WidthValue = 60
        '
        'ComboBox_Module
        '
        Me.ComboBox_Module.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ComboBox_Module.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ComboBox_Module.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Module.Font = Galnelio.Globals.Fonts.Standard
        Me.ComboBox_Module.FormattingEnabled = True
        Me.ComboBox_Module.Location = New System.Drawing.Point(10, 84)
        Me.ComboBox_Module.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ComboBox_Module.Name = "ComboBox_Module"
        Me.ComboBox_Module.Size = New System.Drawing.Size(162, 22)
        Me.ComboBox_Module.Sorted = True
        Me.ComboBox_Module.TabIndex = 50
        '
        'PictureBoxLanguage_CheckBoxPositionOfPVField
        '
        Me.PictureBoxLanguage_CheckBoxPositionOfPVField.Name = "PictureBoxLanguage_CheckBoxPositionOfPVField"
        Me.PictureBoxLanguage_CheckBoxPositionOfPVField.TooltipLanguage = ""
        Me.PictureBoxLanguage_CheckBoxPositionOfPVField.TabStop = False
        Me.PictureBoxLanguage_CheckBoxPositionOfPVField.Size = New System.Drawing.Size(22, 22)
        Me.PictureBoxLanguage_CheckBoxPositionOfPVField.Location = New System.Drawing.Point(139, 84)
        Me.PictureBoxLanguage_CheckBoxPositionOfPVField.BackgroundImage = CType(resources.GetObject("PictureBoxLanguage_CheckBoxPositionOfPVField.Image"), System.Drawing.Image)
        Me.PictureBoxLanguage_CheckBoxPositionOfPVField.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PictureBoxLanguage_CheckBoxPositionOfPVField.Margin = New System.Windows.Forms.Padding(0)
        '
        'Label_CBModule
        '
        Me.Label_CBModule.BackColor = System.Drawing.Color.Transparent
        Me.Label_CBModule.Font = Galnelio.Globals.Fonts.Standard
        Me.Label_CBModule.Location = New System.Drawing.Point(5, 66)
        Me.Label_CBModule.Margin = New System.Windows.Forms.Padding(10, 3, 10, 0)
        Me.Label_CBModule.Name = "Label_CBModule"
        Me.Label_CBModule.Size = New System.Drawing.Size(100, 23)
        Me.Label_CBModule.TabIndex = 51
        Me.Label_CBModule.Text = "Label_CBModule"
        Me.Label_CBModule.TextLanguage = "Label_CBModule"
        '
        'ComboBox_Hersteller
        '
        Me.ComboBox_Hersteller.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ComboBox_Hersteller.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ComboBox_Hersteller.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_Hersteller.Font = Galnelio.Globals.Fonts.Standard
        Me.ComboBox_Hersteller.FormattingEnabled = True
        Me.ComboBox_Hersteller.Location = New System.Drawing.Point(10, 43)
        Me.ComboBox_Hersteller.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.ComboBox_Hersteller.Name = "ComboBox_Hersteller"
        Me.ComboBox_Hersteller.Size = New System.Drawing.Size(162, 22)
        Me.ComboBox_Hersteller.Sorted = True
        Me.ComboBox_Hersteller.TabIndex = 52
        '
        'Label_CBHersteller
        '
        Me.Label_CBHersteller.BackColor = System.Drawing.Color.Transparent
        Me.Label_CBHersteller.Font = Galnelio.Globals.Fonts.Standard
        Me.Label_CBHersteller.Location = New System.Drawing.Point(5, 25)
        Me.Label_CBHersteller.Margin = New System.Windows.Forms.Padding(10, 1, 10, 0)
        Me.Label_CBHersteller.Name = "Label_CBHersteller"
        Me.Label_CBHersteller.Size = New System.Drawing.Size(100, 23)
        Me.Label_CBHersteller.TabIndex = 53
        Me.Label_CBHersteller.Text = ""
        Me.Label_CBHersteller.TextLanguage = ""
        '
        'UserFilterPVModule
        '
        Me.UserFilterPVModule.BackColor = System.Drawing.Color.Transparent
        Me.UserFilterPVModule.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.UserFilterPVModule.Location = New System.Drawing.Point(1, 4)
        Me.UserFilterPVModule.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.UserFilterPVModule.Name = "UserFilterPVModule"
        Me.UserFilterPVModule.Size = New System.Drawing.Size(133, 27)
        Me.UserFilterPVModule.TabIndex = 54
        Me.UserFilterPVModule.Text = ""
        Me.UserFilterPVModule.TextLanguage = ""
        '
        'LabelLanguage_MacroHG
        '
        Me.LabelLanguage_MacroHG.AutoSize = True
        Me.LabelLanguage_MacroHG.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelLanguage_MacroHG.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.LabelLanguage_MacroHG.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.LabelLanguage_MacroHG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelLanguage_MacroHG.Font = Galnelio.Globals.Fonts.Standard
        Me.LabelLanguage_MacroHG.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.LabelLanguage_MacroHG.Location = New System.Drawing.Point(10, 352)
        Me.LabelLanguage_MacroHG.Name = "LabelLanguage_MacroHG"
        Me.LabelLanguage_MacroHG.Size = New System.Drawing.Size(160, 18)
        Me.LabelLanguage_MacroHG.TabIndex = 55
        Me.LabelLanguage_MacroHG.TextLanguage = "LabelLanguage_MacroHG"
        Me.LabelLanguage_MacroHG.TooltipLanguage = Nothing
        '
        'LabelLanguage_Hinweis
        '
        Me.LabelLanguage_Hinweis.AutoSize = True
        Me.LabelLanguage_Hinweis.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LabelLanguage_Hinweis.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.LabelLanguage_Hinweis.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.LabelLanguage_Hinweis.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelLanguage_Hinweis.Font = Galnelio.Globals.Fonts.Standard
        Me.LabelLanguage_Hinweis.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.LabelLanguage_Hinweis.Location = New System.Drawing.Point(10, 335)
        Me.LabelLanguage_Hinweis.Name = "LabelLanguage_Hinweis"
        Me.LabelLanguage_Hinweis.Size = New System.Drawing.Size(160, 18)
        Me.LabelLanguage_Hinweis.TabIndex = 56
        Me.LabelLanguage_Hinweis.TextLanguage = ""
        Me.LabelLanguage_Hinweis.TooltipLanguage = Nothing
        '
        'Label_HG
        '
        Me.Label_HG.AutoSize = True
        Me.Label_HG.AutoEllipsis = True
        Me.Label_HG.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.Label_HG.BackgroundImage = CType(resources.GetObject("Label_HG.Image"), System.Drawing.Image)
        Me.Label_HG.Location = New System.Drawing.Point(0, 0)
        Me.Label_HG.Name = "Label_HG"
        Me.Label_HG.Size = New System.Drawing.Size(250, 329)
        Me.Label_HG.TabIndex = 0
        Me.Label_HG.TextLanguage = Nothing
        '
        'UserAuswahlModul
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.Label_HG)
        Me.Controls.Add(Me.LabelLanguage_Hinweis)
        Me.Controls.Add(Me.LabelDescriptionValueUnit_Attribute7)
        Me.Controls.Add(Me.ComboBox_Module)
        Me.Controls.Add(Me.ComboBox_Hersteller)
        Me.Controls.Add(Me.UserFilterPVModule)
        Me.Controls.Add(Me.Label_CBHersteller)
        Me.Controls.Add(Me.LabelDescriptionValueUnit_AttributeNameInverter)
        Me.Controls.Add(Me.PictureBoxLanguage_CheckBoxPositionOfPVField)
        Me.Controls.Add(Me.LabelDescriptionValueUnit_Attribute8)
        Me.Controls.Add(Me.LabelDescriptionValueUnit_AttributeCountMetalla)
        Me.Controls.Add(Me.LabelDescriptionValueUnit_AimBatteryDischarge)
        Me.Controls.Add(Me.LabelDescriptionValueUnit_AttributeCountEnergyMover)
        Me.Controls.Add(Me.LabelDescriptionValueUnit_Attribute9)
        Me.Controls.Add(Me.LabelDescriptionValueUnit_AttributeCountClickfit)
        Me.Controls.Add(Me.ButtonFunktion_Details)
        Me.Controls.Add(Me.ButtonFunktionAttribute_Date)
        Me.Controls.Add(Me.Label_CBModule)
        Me.Controls.Add(Me.LabelDescriptionValueUnit_AttributeCountPVModule)
        Me.Controls.Add(Me.LabelLanguage_MacroHG)
        Me.Font = New System.Drawing.Font("", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.Name = "UserAuswahlModul"
        Me.Size = New System.Drawing.Size(250, 370)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label_HG As Galnelio.Controls.Label
    Friend WithEvents LabelLanguage_Hinweis As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelDescriptionValueUnit_AttributeNameInverter As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelDescriptionValueUnit_Attribute8 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelDescriptionValueUnit_AttributeCountMetalla As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelDescriptionValueUnit_AimBatteryDischarge As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelDescriptionValueUnit_AttributeCountEnergyMover As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelDescriptionValueUnit_Attribute7 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelDescriptionValueUnit_Attribute9 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelDescriptionValueUnit_AttributeCountPVModule As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelDescriptionValueUnit_AttributeCountClickfit As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents ComboBox_Hersteller As Galnelio.Controls.ComboBox
    Friend WithEvents Label_CBModule As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBox_Module As Galnelio.Controls.ComboBox
    Friend WithEvents PictureBoxLanguage_CheckBoxPositionOfPVField As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents Label_CBHersteller As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage_MacroHG As Galnelio.Controls.LabelLanguage
    Friend WithEvents ButtonFunktion_Details As Galnelio.Controls.ButtonNavLanguage
    Friend WithEvents ButtonFunktionAttribute_Date As Galnelio.Controls.ButtonNavLanguage
    Friend WithEvents UserFilterPVModule As GUI.PVGenerator.UserFilterPVModule

End Class
End Namespace
