Namespace GUI.Auslegung
Partial Class UserAuslegung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Sie kann mit dem Windows Form-Designer modifiziert werden.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserAuslegung))
        Me.GroupBoxAuslegung = New Galnelio.Controls.GroupBoxLanguage()
        Me.LabelWertLinks4 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.ButtonRechts1 = New Galnelio.Controls.ButtonLanguage()
        Me.LabelWertRechts2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.PanelDetails = New Galnelio.Controls.Panel()
        Me.LabelDetails = New Galnelio.Controls.LabelLanguage()
        Me.PanelDetailsInhalt = New Galnelio.Controls.Panel()
        Me.LabelWertRechts1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelWertLinks1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelWertLinks2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelWertLinks5 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelWertRechts5 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelWertRechts3 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelWertRechts4 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelWertLinks3 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.PanelZusatz = New Galnelio.Controls.Panel()
        Me.LabelZusatz4 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelZusatz6 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelZusatz3 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelZusatz1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelZusatz2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.LabelZusatz5 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.PanelZusatzButtons = New Galnelio.Controls.Panel()
        Me.ButtonZusatz2 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonZusatz1 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonZusatzKlein = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonRechts2 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonRechts3 = New Galnelio.Controls.ButtonLanguage()
        Me.GroupBoxAuslegung.SuspendLayout()
        Me.PanelDetails.SuspendLayout()
        Me.PanelZusatz.SuspendLayout()
        Me.PanelZusatzButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxAuslegung
        '
        Me.GroupBoxAuslegung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxAuslegung.AutoScroll = True
        Me.GroupBoxAuslegung.BackColor = System.Drawing.Color.FromArgb(245, 245, 245)
        Me.GroupBoxAuslegung.Controls.Add(Me.PanelZusatz)
        Me.GroupBoxAuslegung.Controls.Add(Me.LabelWertLinks3)
        Me.GroupBoxAuslegung.Controls.Add(Me.LabelWertRechts4)
        Me.GroupBoxAuslegung.Controls.Add(Me.LabelWertRechts3)
        Me.GroupBoxAuslegung.Controls.Add(Me.LabelWertRechts5)
        Me.GroupBoxAuslegung.Controls.Add(Me.LabelWertLinks5)
        Me.GroupBoxAuslegung.Controls.Add(Me.LabelWertLinks2)
        Me.GroupBoxAuslegung.Controls.Add(Me.LabelWertLinks1)
        Me.GroupBoxAuslegung.Controls.Add(Me.LabelWertRechts1)
        Me.GroupBoxAuslegung.Controls.Add(Me.PanelDetails)
        Me.GroupBoxAuslegung.Controls.Add(Me.LabelWertRechts2)
        Me.GroupBoxAuslegung.Controls.Add(Me.ButtonRechts1)
        Me.GroupBoxAuslegung.Controls.Add(Me.ButtonRechts2)
        Me.GroupBoxAuslegung.Controls.Add(Me.ButtonRechts3)
        Me.GroupBoxAuslegung.Controls.Add(Me.LabelWertLinks4)
        Me.GroupBoxAuslegung.Expandable = False
        Me.GroupBoxAuslegung.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxAuslegung.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBoxAuslegung.MinimumSize = New System.Drawing.Size(600, 0)
        Me.GroupBoxAuslegung.Name = "GroupBoxAuslegung"
        Me.GroupBoxAuslegung.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.GroupBoxAuslegung.Size = New System.Drawing.Size(865, 453)
        Me.GroupBoxAuslegung.TabIndex = 2
        Me.GroupBoxAuslegung.Text = "GroupBoxAuslegung"
        Me.GroupBoxAuslegung.TitleImage = Nothing
        '
        'LabelWertLinks4
        '
        Me.LabelWertLinks4.AutoSize = True
        Me.LabelWertLinks4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelWertLinks4.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelWertLinks4.Location = New System.Drawing.Point(20, 68)
        Me.LabelWertLinks4.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.LabelWertLinks4.Name = "LabelWertLinks4"
        Me.LabelWertLinks4.Size = New System.Drawing.Size(274, 23)
        Me.LabelWertLinks4.TabIndex = 35
        Me.LabelWertLinks4.Tag = Nothing
        Me.LabelWertLinks4.Text = "LabelWertLinks4"
        Me.LabelWertLinks4.TextUnit = "Einheit5"
        Me.LabelWertLinks4.TextValue = "Wert1"
        Me.LabelWertLinks4.TextValueFormat = "Wert2"
        Me.LabelWertLinks4.ValueBorder = False
        Me.LabelWertLinks4.UnitBorder = False
        Me.LabelWertLinks4.WidthDescription = 155
        Me.LabelWertLinks4.WidthUnit = 35
        Me.LabelWertLinks4.WidthValue = 80
        '
        'ButtonRechts1
        '
        Me.ButtonRechts1.AutoSize = True
        Me.ButtonRechts1.BackColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.ButtonRechts1.BackgroundImage = CType(resources.GetObject("ButtonRechts1.BackgroundImage"), System.Drawing.Image)
        Me.ButtonRechts1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonRechts1.EnableHoverImages = False
        Me.ButtonRechts1.ForeColor = System.Drawing.Color.White
        Me.ButtonRechts1.Location = New System.Drawing.Point(630, 3)
        Me.ButtonRechts1.Name = "ButtonRechts1"
        Me.ButtonRechts1.PictureHover = Nothing
        Me.ButtonRechts1.PicturePressed = Nothing
        Me.ButtonRechts1.PictureStandard = Nothing
        Me.ButtonRechts1.Size = New System.Drawing.Size(27, 22)
        Me.ButtonRechts1.TabIndex = 43
        Me.ButtonRechts1.Tag = "TagButton"
        '
        'LabelWertRechts2
        '
        Me.LabelWertRechts2.AutoSize = True
        Me.LabelWertRechts2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelWertRechts2.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelWertRechts2.Location = New System.Drawing.Point(315, 25)
        Me.LabelWertRechts2.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
        Me.LabelWertRechts2.Name = "LabelWertRechts2"
        Me.LabelWertRechts2.Size = New System.Drawing.Size(314, 23)
        Me.LabelWertRechts2.TabIndex = 38
        Me.LabelWertRechts2.Tag = Nothing
        Me.LabelWertRechts2.Text = "LabelWertRechts2"
        Me.LabelWertRechts2.TextUnit = "Einheit2"
        Me.LabelWertRechts2.TextValue = "Wert3"
        Me.LabelWertRechts2.TextValueFormat = "Wert3"
        Me.LabelWertRechts2.ValueBorder = False
        Me.LabelWertRechts2.UnitBorder = False
        Me.LabelWertRechts2.WidthDescription = 155
        Me.LabelWertRechts2.WidthUnit = 75
        Me.LabelWertRechts2.WidthValue = 80
        '
        'PanelDetails
        '
        Me.PanelDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PanelDetails.AutoScroll = True
        Me.PanelDetails.BackColor = System.Drawing.Color.Transparent
        Me.PanelDetails.BackColor = System.Drawing.Color.Transparent
        Me.PanelDetails.Controls.Add(Me.LabelDetails)
        Me.PanelDetails.Controls.Add(Me.PanelDetailsInhalt)
        Me.PanelDetails.Location = New System.Drawing.Point(20, 244)
        Me.PanelDetails.Name = "PanelDetails"
        Me.PanelDetails.Size = New System.Drawing.Size(843, 362)
        Me.PanelDetails.TabIndex = 3
        '
        'LabelDetails
        '
        Me.LabelDetails.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LabelDetails.BackColor = System.Drawing.Color.Transparent
        Me.LabelDetails.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelDetails.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelDetails.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelDetails.Location = New System.Drawing.Point(109, 35)
        Me.LabelDetails.Name = "LabelDetails"
        Me.LabelDetails.Size = New System.Drawing.Size(11, 25)
        Me.LabelDetails.TabIndex = 1
        Me.LabelDetails.Text = "LabelDetails"
        Me.LabelDetails.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.LabelDetails.TextLanguage = "LabelDetails"
        Me.LabelDetails.UseCompatibleTextRendering = True
        Me.LabelDetails.Visible = False
        '
        'PanelDetailsInhalt
        '
        Me.PanelDetailsInhalt.BackColor = System.Drawing.Color.Transparent
        Me.PanelDetailsInhalt.BackColor = System.Drawing.Color.Transparent
        Me.PanelDetailsInhalt.Location = New System.Drawing.Point(0, 3)
        Me.PanelDetailsInhalt.Name = "PanelDetailsInhalt"
        Me.PanelDetailsInhalt.Size = New System.Drawing.Size(843, 202)
        Me.PanelDetailsInhalt.TabIndex = 39
        '
        'LabelWertRechts1
        '
        Me.LabelWertRechts1.AutoSize = True
        Me.LabelWertRechts1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelWertRechts1.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelWertRechts1.Location = New System.Drawing.Point(315, 5)
        Me.LabelWertRechts1.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.LabelWertRechts1.Name = "LabelWertRechts1"
        Me.LabelWertRechts1.Size = New System.Drawing.Size(274, 23)
        Me.LabelWertRechts1.TabIndex = 37
        Me.LabelWertRechts1.Tag = Nothing
        Me.LabelWertRechts1.Text = "LabelWertRechts1"
        Me.LabelWertRechts1.TextUnit = "Einheit1"
        Me.LabelWertRechts1.TextValue = "Wert1"
        Me.LabelWertRechts1.TextValueFormat = "Wert2"
        Me.LabelWertRechts1.ValueBorder = False
        Me.LabelWertRechts1.UnitBorder = False
        Me.LabelWertRechts1.WidthDescription = 155
        Me.LabelWertRechts1.WidthUnit = 35
        Me.LabelWertRechts1.WidthValue = 80
        '
        'LabelWertLinks1
        '
        Me.LabelWertLinks1.AutoSize = True
        Me.LabelWertLinks1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelWertLinks1.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelWertLinks1.Location = New System.Drawing.Point(20, 5)
        Me.LabelWertLinks1.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.LabelWertLinks1.Name = "LabelWertLinks1"
        Me.LabelWertLinks1.Size = New System.Drawing.Size(274, 23)
        Me.LabelWertLinks1.TabIndex = 36
        Me.LabelWertLinks1.Tag = Nothing
        Me.LabelWertLinks1.Text = "LabelWertLinks1"
        Me.LabelWertLinks1.TextUnit = "Einheit1"
        Me.LabelWertLinks1.TextValue = "Wert1"
        Me.LabelWertLinks1.TextValueFormat = "Wert2"
        Me.LabelWertLinks1.ValueBorder = False
        Me.LabelWertLinks1.UnitBorder = False
        Me.LabelWertLinks1.WidthDescription = 155
        Me.LabelWertLinks1.WidthUnit = 35
        Me.LabelWertLinks1.WidthValue = 80
        '
        'LabelWertLinks2
        '
        Me.LabelWertLinks2.AutoSize = True
        Me.LabelWertLinks2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelWertLinks2.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelWertLinks2.Location = New System.Drawing.Point(20, 26)
        Me.LabelWertLinks2.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.LabelWertLinks2.Name = "LabelWertLinks2"
        Me.LabelWertLinks2.Size = New System.Drawing.Size(274, 23)
        Me.LabelWertLinks2.TabIndex = 35
        Me.LabelWertLinks2.Tag = Nothing
        Me.LabelWertLinks2.Text = "LabelWertLinks2"
        Me.LabelWertLinks2.TextUnit = "Einheit4"
        Me.LabelWertLinks2.TextValue = "Wert1"
        Me.LabelWertLinks2.TextValueFormat = "Wert2"
        Me.LabelWertLinks2.ValueBorder = False
        Me.LabelWertLinks2.UnitBorder = False
        Me.LabelWertLinks2.WidthDescription = 155
        Me.LabelWertLinks2.WidthUnit = 35
        Me.LabelWertLinks2.WidthValue = 80
        '
        'LabelWertLinks5
        '
        Me.LabelWertLinks5.AutoSize = True
        Me.LabelWertLinks5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelWertLinks5.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelWertLinks5.Location = New System.Drawing.Point(20, 89)
        Me.LabelWertLinks5.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.LabelWertLinks5.Name = "LabelWertLinks5"
        Me.LabelWertLinks5.Size = New System.Drawing.Size(279, 23)
        Me.LabelWertLinks5.TabIndex = 39
        Me.LabelWertLinks5.Tag = Nothing
        Me.LabelWertLinks5.Text = "LabelWertLinks5"
        Me.LabelWertLinks5.TextUnit = "Einheit3"
        Me.LabelWertLinks5.TextValue = "Wert1"
        Me.LabelWertLinks5.TextValueFormat = "Wert3"
        Me.LabelWertLinks5.ValueBorder = False
        Me.LabelWertLinks5.UnitBorder = False
        Me.LabelWertLinks5.WidthDescription = 155
        Me.LabelWertLinks5.WidthUnit = 40
        Me.LabelWertLinks5.WidthValue = 80
        '
        'LabelWertRechts5
        '
        Me.LabelWertRechts5.AutoSize = True
        Me.LabelWertRechts5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelWertRechts5.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelWertRechts5.Location = New System.Drawing.Point(315, 89)
        Me.LabelWertRechts5.Name = "LabelWertRechts5"
        Me.LabelWertRechts5.Size = New System.Drawing.Size(264, 23)
        Me.LabelWertRechts5.TabIndex = 40
        Me.LabelWertRechts5.Tag = Nothing
        Me.LabelWertRechts5.Text = "LabelWertRechts5"
        Me.LabelWertRechts5.TextUnit = "Einheit3"
        Me.LabelWertRechts5.TextValue = "Wert1"
        Me.LabelWertRechts5.TextValueFormat = "Wert3"
        Me.LabelWertRechts5.ValueBorder = False
        Me.LabelWertRechts5.WidthDescription = 185
        Me.LabelWertRechts5.WidthUnit = 40
        Me.LabelWertRechts5.WidthValue = 35
        '
        'LabelWertRechts3
        '
        Me.LabelWertRechts3.AutoSize = True
        Me.LabelWertRechts3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelWertRechts3.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelWertRechts3.Location = New System.Drawing.Point(315, 47)
        Me.LabelWertRechts3.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
        Me.LabelWertRechts3.Name = "LabelWertRechts3"
        Me.LabelWertRechts3.Size = New System.Drawing.Size(319, 23)
        Me.LabelWertRechts3.TabIndex = 44
        Me.LabelWertRechts3.Tag = Nothing
        Me.LabelWertRechts3.Text = "LabelWertRechts3"
        Me.LabelWertRechts3.TextUnit = "Einheit2"
        Me.LabelWertRechts3.TextValue = "Wert3"
        Me.LabelWertRechts3.TextValueFormat = "Wert3"
        Me.LabelWertRechts3.ValueBorder = False
        Me.LabelWertRechts3.UnitBorder = False
        Me.LabelWertRechts3.WidthDescription = 155
        Me.LabelWertRechts3.WidthUnit = 80
        Me.LabelWertRechts3.WidthValue = 80
        '
        'LabelWertRechts4
        '
        Me.LabelWertRechts4.AutoSize = True
        Me.LabelWertRechts4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelWertRechts4.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelWertRechts4.Location = New System.Drawing.Point(315, 68)
        Me.LabelWertRechts4.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.LabelWertRechts4.Name = "LabelWertRechts4"
        Me.LabelWertRechts4.Size = New System.Drawing.Size(275, 23)
        Me.LabelWertRechts4.TabIndex = 42
        Me.LabelWertRechts4.Tag = Nothing
        Me.LabelWertRechts4.Text = "LabelWertRechts4"
        Me.LabelWertRechts4.TextUnit = ""
        Me.LabelWertRechts4.TextValue = "Wert1"
        Me.LabelWertRechts4.TextValueFormat = "Wert2"
        Me.LabelWertRechts4.ValueBorder = False
        Me.LabelWertRechts4.WidthDescription = 185
        Me.LabelWertRechts4.WidthUnit = 35
        Me.LabelWertRechts4.WidthValue = 51
        '
        'LabelWertLinks3
        '
        Me.LabelWertLinks3.AutoSize = True
        Me.LabelWertLinks3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelWertLinks3.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelWertLinks3.Location = New System.Drawing.Point(20, 47)
        Me.LabelWertLinks3.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
        Me.LabelWertLinks3.Name = "LabelWertLinks3"
        Me.LabelWertLinks3.Size = New System.Drawing.Size(269, 23)
        Me.LabelWertLinks3.TabIndex = 45
        Me.LabelWertLinks3.Tag = Nothing
        Me.LabelWertLinks3.Text = "LabelWertLinks3"
        Me.LabelWertLinks3.TextUnit = "Einheit6"
        Me.LabelWertLinks3.TextValue = "Wert3"
        Me.LabelWertLinks3.TextValueFormat = "Wert3"
        Me.LabelWertLinks3.ValueBorder = False
        Me.LabelWertLinks3.WidthDescription = 155
        Me.LabelWertLinks3.WidthUnit = 30
        Me.LabelWertLinks3.WidthValue = 80
        '
        'PanelZusatz
        '
        Me.PanelZusatz.BackColor = System.Drawing.Color.Transparent
        Me.PanelZusatz.BackColor = System.Drawing.Color.Transparent
        Me.PanelZusatz.Controls.Add(Me.LabelZusatz4)
        Me.PanelZusatz.Controls.Add(Me.LabelZusatz6)
        Me.PanelZusatz.Controls.Add(Me.LabelZusatz3)
        Me.PanelZusatz.Controls.Add(Me.LabelZusatz1)
        Me.PanelZusatz.Controls.Add(Me.LabelZusatz2)
        Me.PanelZusatz.Controls.Add(Me.LabelZusatz5)
        Me.PanelZusatz.Controls.Add(Me.PanelZusatzButtons)
        Me.PanelZusatz.Location = New System.Drawing.Point(20, 124)
        Me.PanelZusatz.Name = "PanelZusatz"
        Me.PanelZusatz.Size = New System.Drawing.Size(840, 120)
        Me.PanelZusatz.TabIndex = 2
        Me.PanelZusatz.Visible = False
        '
        'LabelZusatz4
        '
        Me.LabelZusatz4.AutoSize = True
        Me.LabelZusatz4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelZusatz4.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelZusatz4.Location = New System.Drawing.Point(0, 63)
        Me.LabelZusatz4.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.LabelZusatz4.Name = "LabelZusatz4"
        Me.LabelZusatz4.Size = New System.Drawing.Size(274, 23)
        Me.LabelZusatz4.TabIndex = 39
        Me.LabelZusatz4.Tag = Nothing
        Me.LabelZusatz4.Text = "LabelZusatz4"
        Me.LabelZusatz4.TextUnit = "Einheit7"
        Me.LabelZusatz4.TextValue = "Wert1"
        Me.LabelZusatz4.TextValueFormat = "Wert2"
        Me.LabelZusatz4.ValueBorder = False
        Me.LabelZusatz4.WidthDescription = 155
        Me.LabelZusatz4.WidthUnit = 35
        Me.LabelZusatz4.WidthValue = 80
        '
        'LabelZusatz6
        '
        Me.LabelZusatz6.AutoSize = True
        Me.LabelZusatz6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelZusatz6.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelZusatz6.Location = New System.Drawing.Point(295, 63)
        Me.LabelZusatz6.Name = "LabelZusatz6"
        Me.LabelZusatz6.Size = New System.Drawing.Size(239, 23)
        Me.LabelZusatz6.TabIndex = 42
        Me.LabelZusatz6.Tag = Nothing
        Me.LabelZusatz6.Text = "LabelZusatz6"
        Me.LabelZusatz6.TextUnit = Nothing
        Me.LabelZusatz6.TextValue = "Wert1"
        Me.LabelZusatz6.TextValueFormat = "Wert1"
        Me.LabelZusatz6.ValueBorder = False
        Me.LabelZusatz6.UnitBorder = False
        Me.LabelZusatz6.WidthDescription = 155
        Me.LabelZusatz6.WidthUnit = 0
        Me.LabelZusatz6.WidthValue = 80
        '
        'LabelZusatz3
        '
        Me.LabelZusatz3.AutoSize = True
        Me.LabelZusatz3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelZusatz3.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelZusatz3.Location = New System.Drawing.Point(0, 42)
        Me.LabelZusatz3.Name = "LabelZusatz3"
        Me.LabelZusatz3.Size = New System.Drawing.Size(274, 23)
        Me.LabelZusatz3.TabIndex = 41
        Me.LabelZusatz3.Tag = Nothing
        Me.LabelZusatz3.Text = "LabelZusatz3"
        Me.LabelZusatz3.TextUnit = "Einheit1"
        Me.LabelZusatz3.TextValue = "Wert1"
        Me.LabelZusatz3.TextValueFormat = "Wert1"
        Me.LabelZusatz3.ValueBorder = False
        Me.LabelZusatz3.WidthDescription = 155
        Me.LabelZusatz3.WidthUnit = 35
        Me.LabelZusatz3.WidthValue = 80
        '
        'LabelZusatz1
        '
        Me.LabelZusatz1.AutoSize = True
        Me.LabelZusatz1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelZusatz1.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelZusatz1.Location = New System.Drawing.Point(0, 0)
        Me.LabelZusatz1.Name = "LabelZusatz1"
        Me.LabelZusatz1.Size = New System.Drawing.Size(703, 23)
        Me.LabelZusatz1.TabIndex = 37
        Me.LabelZusatz1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelZusatz1.Tag = Nothing
        Me.LabelZusatz1.Text = "LabelZusatz1"
        Me.LabelZusatz1.TextUnit = Nothing
        Me.LabelZusatz1.TextValue = "Wert4"
        Me.LabelZusatz1.TextValueFormat = "Wert4"
        Me.LabelZusatz1.ValueBorder = False
        Me.LabelZusatz1.WidthDescription = 292
        Me.LabelZusatz1.WidthUnit = 0
        Me.LabelZusatz1.WidthValue = 407
        '
        'LabelZusatz2
        '
        Me.LabelZusatz2.AutoSize = True
        Me.LabelZusatz2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelZusatz2.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelZusatz2.Location = New System.Drawing.Point(0, 21)
        Me.LabelZusatz2.Name = "LabelZusatz2"
        Me.LabelZusatz2.Size = New System.Drawing.Size(703, 23)
        Me.LabelZusatz2.TabIndex = 38
        Me.LabelZusatz2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LabelZusatz2.Tag = Nothing
        Me.LabelZusatz2.Text = "LabelZusatz2"
        Me.LabelZusatz2.TextUnit = Nothing
        Me.LabelZusatz2.TextValue = "Wert5"
        Me.LabelZusatz2.TextValueFormat = "Wert5"
        Me.LabelZusatz2.ValueBorder = False
        Me.LabelZusatz2.WidthDescription = 292
        Me.LabelZusatz2.WidthUnit = 0
        Me.LabelZusatz2.WidthValue = 407
        '
        'LabelZusatz5
        '
        Me.LabelZusatz5.AutoSize = True
        Me.LabelZusatz5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9!)
        Me.LabelZusatz5.ForeColor = System.Drawing.Color.FromArgb(71, 71, 71)
        Me.LabelZusatz5.Location = New System.Drawing.Point(295, 42)
        Me.LabelZusatz5.Name = "LabelZusatz5"
        Me.LabelZusatz5.Size = New System.Drawing.Size(274, 23)
        Me.LabelZusatz5.TabIndex = 40
        Me.LabelZusatz5.Tag = Nothing
        Me.LabelZusatz5.Text = "LabelZusatz5"
        Me.LabelZusatz5.TextUnit = "Einheit1"
        Me.LabelZusatz5.TextValue = "Wert1"
        Me.LabelZusatz5.TextValueFormat = "Wert1"
        Me.LabelZusatz5.ValueBorder = False
        Me.LabelZusatz5.WidthDescription = 155
        Me.LabelZusatz5.WidthUnit = 35
        Me.LabelZusatz5.WidthValue = 80
        '
        'PanelZusatzButtons
        '
        Me.PanelZusatzButtons.BackColor = System.Drawing.Color.Transparent
        Me.PanelZusatzButtons.BackColor = System.Drawing.Color.Transparent
        Me.PanelZusatzButtons.Controls.Add(Me.ButtonZusatz2)
        Me.PanelZusatzButtons.Controls.Add(Me.ButtonZusatz1)
        Me.PanelZusatzButtons.Controls.Add(Me.ButtonZusatzKlein)
        Me.PanelZusatzButtons.Location = New System.Drawing.Point(0, 0)
        Me.PanelZusatzButtons.Name = "PanelZusatzButtons"
        Me.PanelZusatzButtons.Size = New System.Drawing.Size(705, 120)
        Me.PanelZusatzButtons.TabIndex = 43
        '
        'ButtonZusatz2
        '
        Me.ButtonZusatz2.AutoSize = True
        Me.ButtonZusatz2.BackColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.ButtonZusatz2.BackgroundImage = CType(resources.GetObject("ButtonZusatz2.BackgroundImage"), System.Drawing.Image)
        Me.ButtonZusatz2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonZusatz2.EnableHoverImages = False
        Me.ButtonZusatz2.ForeColor = System.Drawing.Color.White
        Me.ButtonZusatz2.Location = New System.Drawing.Point(190, 94)
        Me.ButtonZusatz2.Name = "ButtonZusatz2"
        Me.ButtonZusatz2.PictureHover = Nothing
        Me.ButtonZusatz2.PicturePressed = Nothing
        Me.ButtonZusatz2.PictureStandard = Nothing
        Me.ButtonZusatz2.Size = New System.Drawing.Size(148, 23)
        Me.ButtonZusatz2.TabIndex = 0
        Me.ButtonZusatz2.Tag = "TagButtonZusatz2"
        '
        'ButtonZusatz1
        '
        Me.ButtonZusatz1.AutoSize = True
        Me.ButtonZusatz1.BackColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.ButtonZusatz1.BackgroundImage = CType(resources.GetObject("ButtonZusatz1.BackgroundImage"), System.Drawing.Image)
        Me.ButtonZusatz1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonZusatz1.EnableHoverImages = False
        Me.ButtonZusatz1.ForeColor = System.Drawing.Color.White
        Me.ButtonZusatz1.Location = New System.Drawing.Point(33, 94)
        Me.ButtonZusatz1.Name = "ButtonZusatz1"
        Me.ButtonZusatz1.PictureHover = Nothing
        Me.ButtonZusatz1.PicturePressed = Nothing
        Me.ButtonZusatz1.PictureStandard = Nothing
        Me.ButtonZusatz1.Size = New System.Drawing.Size(148, 23)
        Me.ButtonZusatz1.TabIndex = 1
        Me.ButtonZusatz1.Tag = "TagButtonZusatz1"
        '
        'ButtonZusatzKlein
        '
        Me.ButtonZusatzKlein.AutoSize = True
        Me.ButtonZusatzKlein.BackColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.ButtonZusatzKlein.BackgroundImage = CType(resources.GetObject("ButtonZusatzKlein.BackgroundImage"), System.Drawing.Image)
        Me.ButtonZusatzKlein.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonZusatzKlein.EnableHoverImages = True
        Me.ButtonZusatzKlein.ForeColor = System.Drawing.Color.White
        Me.ButtonZusatzKlein.Location = New System.Drawing.Point(0, 94)
        Me.ButtonZusatzKlein.Name = "ButtonZusatzKlein"
        Me.ButtonZusatzKlein.PictureHover = My.Resources.ButtonKleinHover
        Me.ButtonZusatzKlein.PicturePressed = My.Resources.ButtonKleinHover
        Me.ButtonZusatzKlein.PictureStandard = My.Resources.ButtonKleinStandard
        Me.ButtonZusatzKlein.Size = New System.Drawing.Size(27, 22)
        Me.ButtonZusatzKlein.TabIndex = 43
        Me.ButtonZusatzKlein.Tag = "TagButton"
        '
        'ButtonRechts2
        '
        Me.ButtonRechts2.AutoSize = True
        Me.ButtonRechts2.BackColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.ButtonRechts2.BackgroundImage = CType(resources.GetObject("ButtonRechts2.BackgroundImage"), System.Drawing.Image)
        Me.ButtonRechts2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonRechts2.EnableHoverImages = True
        Me.ButtonRechts2.ForeColor = System.Drawing.Color.White
        Me.ButtonRechts2.Location = New System.Drawing.Point(630, 26)
        Me.ButtonRechts2.Name = "ButtonRechts2"
        Me.ButtonRechts2.PictureHover = My.Resources.ButtonHover
        Me.ButtonRechts2.PicturePressed = My.Resources.ButtonHover
        Me.ButtonRechts2.PictureStandard = My.Resources.ButtonStandard
        Me.ButtonRechts2.Size = New System.Drawing.Size(27, 22)
        Me.ButtonRechts2.TabIndex = 43
        Me.ButtonRechts2.Tag = "TagButton"
        Me.ButtonRechts2.ToolTipText = "ToolTipButtonRechts2"
        '
        'ButtonRechts3
        '
        Me.ButtonRechts3.AutoSize = True
        Me.ButtonRechts3.BackColor = System.Drawing.Color.FromArgb(84, 119, 175)
        Me.ButtonRechts3.BackgroundImage = CType(resources.GetObject("ButtonRechts3.BackgroundImage"), System.Drawing.Image)
        Me.ButtonRechts3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonRechts3.EnableHoverImages = True
        Me.ButtonRechts3.ForeColor = System.Drawing.Color.White
        Me.ButtonRechts3.Location = New System.Drawing.Point(630, 50)
        Me.ButtonRechts3.Name = "ButtonRechts3"
        Me.ButtonRechts3.PictureHover = My.Resources.ButtonHover
        Me.ButtonRechts3.PicturePressed = My.Resources.ButtonHover
        Me.ButtonRechts3.PictureStandard = My.Resources.ButtonStandard
        Me.ButtonRechts3.Size = New System.Drawing.Size(27, 22)
        Me.ButtonRechts3.TabIndex = 43
        Me.ButtonRechts3.Tag = "TagButton"
        Me.ButtonRechts3.ToolTipText = "ToolTipButtonRechts3"
        '
        'UserAuslegung
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.Controls.Add(Me.GroupBoxAuslegung)
        Me.Name = "UserAuslegung"
        Me.Size = New System.Drawing.Size(866, 453)
        Me.Tag = "TagUserAuslegung"
        Me.GroupBoxAuslegung.ResumeLayout(False)
        Me.PanelDetails.ResumeLayout(False)
        Me.PanelZusatz.ResumeLayout(False)
        Me.PanelZusatzButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxAuslegung As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents LabelWertLinks4 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents ButtonRechts1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents LabelWertRechts2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents PanelDetails As Galnelio.Controls.Panel
    Friend WithEvents LabelDetails As Galnelio.Controls.LabelLanguage
    Friend WithEvents PanelDetailsInhalt As Galnelio.Controls.Panel
    Friend WithEvents LabelWertRechts1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelWertLinks1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelWertLinks2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelWertLinks5 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelWertRechts5 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelWertRechts3 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelWertRechts4 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelWertLinks3 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents PanelZusatz As Galnelio.Controls.Panel
    Friend WithEvents LabelZusatz4 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelZusatz6 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelZusatz3 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelZusatz1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelZusatz2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelZusatz5 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents PanelZusatzButtons As Galnelio.Controls.Panel
    Friend WithEvents ButtonZusatz2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonZusatz1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonZusatzKlein As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonRechts2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonRechts3 As Galnelio.Controls.ButtonLanguage
End Class
End Namespace
