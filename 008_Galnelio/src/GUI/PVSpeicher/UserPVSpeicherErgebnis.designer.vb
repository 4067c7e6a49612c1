Namespace GUI.PVSpeicher
Partial Class UserPVSpeicherErgebnis
    Inherits Galnelio.UserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserPVSpeicherErgebnis))
        Me.gbxGesamt = New Galnelio.Controls.GroupBoxLanguage()
        Me.lblModulfläche = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.txtModulflächeSpeicher = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.txtEnergiebedarf = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.txtInvestitionen = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.txtEnEVAnforderung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.txtWert1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.txtWert2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.txtWert3 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.pnlBody = New Galnelio.Controls.Panel()
        Me.lblHinweis = New Galnelio.Controls.LabelLanguage()
        Me.pnlContainer = New Galnelio.Controls.Panel()
        Me.txtWert4 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.btnNext = New Galnelio.Controls.ButtonLanguage()
        Me.txtWert5 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.pnlErgebnis = New Galnelio.Controls.Panel()
        Me.txtErgebnisZeile1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.txtErgebnisZeile2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.pnlAuswahl = New Galnelio.Controls.Panel()
        Me.txtAuswahl1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.btnNext2 = New Galnelio.Controls.ButtonLanguage()
        Me.txtAuswahl2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.txtAuswahl3 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.btnNext3 = New Galnelio.Controls.ButtonLanguage()
        Me.btnOption1 = New Galnelio.Controls.ButtonLanguage()
        Me.txtAuswahl4 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.btnOption2 = New Galnelio.Controls.ButtonLanguage()
        Me.gbxGesamt.SuspendLayout()
        Me.pnlBody.SuspendLayout()
        Me.pnlErgebnis.SuspendLayout()
        Me.pnlAuswahl.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxGesamt
        '
        Me.gbxGesamt.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.gbxGesamt.AutoScroll = True
        Me.gbxGesamt.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.gbxGesamt.Controls.Add(Me.pnlErgebnis)
        Me.gbxGesamt.Controls.Add(Me.txtEnEVAnforderung)
        Me.gbxGesamt.Controls.Add(Me.btnNext)
        Me.gbxGesamt.Controls.Add(Me.txtModulflächeSpeicher)
        Me.gbxGesamt.Controls.Add(Me.pnlBody)
        Me.gbxGesamt.Controls.Add(Me.lblModulfläche)
        Me.gbxGesamt.Controls.Add(Me.txtWert1)
        Me.gbxGesamt.Controls.Add(Me.txtWert2)
        Me.gbxGesamt.Controls.Add(Me.txtWert5)
        Me.gbxGesamt.Controls.Add(Me.txtInvestitionen)
        Me.gbxGesamt.Controls.Add(Me.txtEnergiebedarf)
        Me.gbxGesamt.Controls.Add(Me.txtWert4)
        Me.gbxGesamt.Controls.Add(Me.txtWert3)
        Me.gbxGesamt.Expandable = False
        Me.gbxGesamt.Location = New System.Drawing.Point(0, 0)
        Me.gbxGesamt.Margin = New System.Windows.Forms.Padding(0)
        Me.gbxGesamt.MinimumSize = New System.Drawing.Size(600, 0)
        Me.gbxGesamt.Name = "gbxGesamt"
        Me.gbxGesamt.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.gbxGesamt.Size = New System.Drawing.Size(866, 456)
        Me.gbxGesamt.TabIndex = 2
        Me.gbxGesamt.Text = ""
        Me.gbxGesamt.TextLanguage = Nothing
        '
        'txtWert3
        '
        Me.txtWert3.AutoSize = True
        Me.txtWert3.Font = New System.Drawing.Font("", 9.0!)
        Me.txtWert3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtWert3.Location = New System.Drawing.Point(20, 47)
        Me.txtWert3.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
        Me.txtWert3.Name = "txtWert3"
        Me.txtWert3.Size = New System.Drawing.Size(269, 23)
        Me.txtWert3.TabIndex = 46
        Me.txtWert3.Tag = Nothing
        Me.txtWert3.TextLanguage = ""
        Me.txtWert3.Unit = ""
        Me.txtWert3.Value = ""
        Me.txtWert3.ValueDefault = ""
        Me.txtWert3.ValueEditable = False
        Me.txtWert3.WidthDescription = 155
        Me.txtWert3.WidthUnit = 30
        Me.txtWert3.WidthValue = 80
        '
        'txtWert4
        '
        Me.txtWert4.AutoSize = True
        Me.txtWert4.Font = New System.Drawing.Font("", 9.0!)
        Me.txtWert4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtWert4.Location = New System.Drawing.Point(20, 68)
        Me.txtWert4.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.txtWert4.Name = "txtWert4"
        Me.txtWert4.Size = New System.Drawing.Size(275, 23)
        Me.txtWert4.TabIndex = 42
        Me.txtWert4.Tag = Nothing
        Me.txtWert4.TextLanguage = ""
        Me.txtWert4.Unit = ""
        Me.txtWert4.Value = ""
        Me.txtWert4.ValueDefault = ""
        Me.txtWert4.ValueEditable = False
        Me.txtWert4.WidthDescription = 185
        Me.txtWert4.WidthUnit = 35
        Me.txtWert4.WidthValue = 51
        '
        'txtEnergiebedarf
        '
        Me.txtEnergiebedarf.AutoSize = True
        Me.txtEnergiebedarf.Font = New System.Drawing.Font("", 9.0!)
        Me.txtEnergiebedarf.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtEnergiebedarf.Location = New System.Drawing.Point(315, 47)
        Me.txtEnergiebedarf.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
        Me.txtEnergiebedarf.Name = "txtEnergiebedarf"
        Me.txtEnergiebedarf.Size = New System.Drawing.Size(319, 23)
        Me.txtEnergiebedarf.TabIndex = 44
        Me.txtEnergiebedarf.Tag = Nothing
        Me.txtEnergiebedarf.TextLanguage = ""
        Me.txtEnergiebedarf.Unit = ""
        Me.txtEnergiebedarf.Value = ""
        Me.txtEnergiebedarf.ValueDefault = ""
        Me.txtEnergiebedarf.ValueEditable = False
        Me.txtEnergiebedarf.ValueHighlighted = False
        Me.txtEnergiebedarf.WidthDescription = 155
        Me.txtEnergiebedarf.WidthUnit = 80
        Me.txtEnergiebedarf.WidthValue = 80
        '
        'txtInvestitionen
        '
        Me.txtInvestitionen.AutoSize = True
        Me.txtInvestitionen.Font = New System.Drawing.Font("", 9.0!)
        Me.txtInvestitionen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtInvestitionen.Location = New System.Drawing.Point(315, 89)
        Me.txtInvestitionen.Name = "txtInvestitionen"
        Me.txtInvestitionen.Size = New System.Drawing.Size(259, 23)
        Me.txtInvestitionen.TabIndex = 40
        Me.txtInvestitionen.Tag = Nothing
        Me.txtInvestitionen.TextLanguage = ""
        Me.txtInvestitionen.Unit = ""
        Me.txtInvestitionen.Value = ""
        Me.txtInvestitionen.ValueDefault = ""
        Me.txtInvestitionen.ValueEditable = False
        Me.txtInvestitionen.WidthDescription = 145
        Me.txtInvestitionen.WidthUnit = 20
        Me.txtInvestitionen.WidthValue = 90
        '
        'txtWert5
        '
        Me.txtWert5.AutoSize = True
        Me.txtWert5.Font = New System.Drawing.Font("", 9.0!)
        Me.txtWert5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtWert5.Location = New System.Drawing.Point(20, 89)
        Me.txtWert5.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.txtWert5.Name = "txtWert5"
        Me.txtWert5.Size = New System.Drawing.Size(279, 23)
        Me.txtWert5.TabIndex = 39
        Me.txtWert5.Tag = Nothing
        Me.txtWert5.TextLanguage = ""
        Me.txtWert5.Unit = ""
        Me.txtWert5.Value = ""
        Me.txtWert5.ValueDefault = ""
        Me.txtWert5.ValueEditable = False
        Me.txtWert5.ValueHighlighted = False
        Me.txtWert5.WidthDescription = 155
        Me.txtWert5.WidthUnit = 40
        Me.txtWert5.WidthValue = 80
        '
        'txtWert2
        '
        Me.txtWert2.AutoSize = True
        Me.txtWert2.Font = New System.Drawing.Font("", 9.0!)
        Me.txtWert2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtWert2.Location = New System.Drawing.Point(20, 26)
        Me.txtWert2.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.txtWert2.Name = "txtWert2"
        Me.txtWert2.Size = New System.Drawing.Size(274, 23)
        Me.txtWert2.TabIndex = 35
        Me.txtWert2.Tag = Nothing
        Me.txtWert2.TextLanguage = ""
        Me.txtWert2.Unit = ""
        Me.txtWert2.Value = ""
        Me.txtWert2.ValueDefault = ""
        Me.txtWert2.ValueEditable = False
        Me.txtWert2.ValueHighlighted = False
        Me.txtWert2.WidthDescription = 155
        Me.txtWert2.WidthUnit = 35
        Me.txtWert2.WidthValue = 80
        '
        'txtWert1
        '
        Me.txtWert1.AutoSize = True
        Me.txtWert1.Font = New System.Drawing.Font("", 9.0!)
        Me.txtWert1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtWert1.Location = New System.Drawing.Point(20, 5)
        Me.txtWert1.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.txtWert1.Name = "txtWert1"
        Me.txtWert1.Size = New System.Drawing.Size(274, 23)
        Me.txtWert1.TabIndex = 36
        Me.txtWert1.Tag = Nothing
        Me.txtWert1.TextLanguage = ""
        Me.txtWert1.Unit = ""
        Me.txtWert1.Value = ""
        Me.txtWert1.ValueDefault = ""
        Me.txtWert1.ValueEditable = False
        Me.txtWert1.ValueHighlighted = False
        Me.txtWert1.WidthDescription = 155
        Me.txtWert1.WidthUnit = 35
        Me.txtWert1.WidthValue = 80
        '
        'lblModulfläche
        '
        Me.lblModulfläche.AutoSize = True
        Me.lblModulfläche.Font = New System.Drawing.Font("", 9.0!)
        Me.lblModulfläche.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblModulfläche.Location = New System.Drawing.Point(315, 5)
        Me.lblModulfläche.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.lblModulfläche.Name = "lblModulfläche"
        Me.lblModulfläche.Size = New System.Drawing.Size(274, 23)
        Me.lblModulfläche.TabIndex = 37
        Me.lblModulfläche.Tag = Nothing
        Me.lblModulfläche.TextLanguage = ""
        Me.lblModulfläche.Unit = ""
        Me.lblModulfläche.Value = ""
        Me.lblModulfläche.ValueDefault = ""
        Me.lblModulfläche.ValueEditable = False
        Me.lblModulfläche.ValueHighlighted = False
        Me.lblModulfläche.WidthDescription = 155
        Me.lblModulfläche.WidthUnit = 35
        Me.lblModulfläche.WidthValue = 80
        '
        'pnlBody
        '
        Me.pnlBody.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.pnlBody.AutoScroll = True
        Me.pnlBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlBody.BackColor = System.Drawing.Color.Transparent
        Me.pnlBody.Controls.Add(Me.lblHinweis)
        Me.pnlBody.Controls.Add(Me.pnlContainer)
        Me.pnlBody.Location = New System.Drawing.Point(20, 244)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Size = New System.Drawing.Size(843, 208)
        Me.pnlBody.TabIndex = 3
        '
        'lblHinweis
        '
        Me.lblHinweis.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.lblHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis.Font = New System.Drawing.Font("", 9.0!)
        Me.lblHinweis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblHinweis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblHinweis.Location = New System.Drawing.Point(109, 35)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(28, 25)
        Me.lblHinweis.TabIndex = 1
        Me.lblHinweis.Text = ""
        Me.lblHinweis.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblHinweis.TextLanguage = ""
        Me.lblHinweis.UseCompatibleTextRendering = True
        Me.lblHinweis.UseMnemonic = False
        '
        'pnlContainer
        '
        Me.pnlContainer.BackColor = System.Drawing.Color.Transparent
        Me.pnlContainer.BackColor = System.Drawing.Color.Transparent
        Me.pnlContainer.Location = New System.Drawing.Point(0, 3)
        Me.pnlContainer.Name = "pnlContainer"
        Me.pnlContainer.Size = New System.Drawing.Size(843, 202)
        Me.pnlContainer.TabIndex = 39
        '
        'txtModulflächeSpeicher
        '
        Me.txtModulflächeSpeicher.AutoSize = True
        Me.txtModulflächeSpeicher.Font = New System.Drawing.Font("", 9.0!)
        Me.txtModulflächeSpeicher.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtModulflächeSpeicher.Location = New System.Drawing.Point(315, 25)
        Me.txtModulflächeSpeicher.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
        Me.txtModulflächeSpeicher.Name = "txtModulflächeSpeicher"
        Me.txtModulflächeSpeicher.Size = New System.Drawing.Size(314, 23)
        Me.txtModulflächeSpeicher.TabIndex = 38
        Me.txtModulflächeSpeicher.Tag = Nothing
        Me.txtModulflächeSpeicher.TextLanguage = ""
        Me.txtModulflächeSpeicher.Unit = ""
        Me.txtModulflächeSpeicher.Value = ""
        Me.txtModulflächeSpeicher.ValueDefault = ""
        Me.txtModulflächeSpeicher.ValueEditable = False
        Me.txtModulflächeSpeicher.ValueHighlighted = False
        Me.txtModulflächeSpeicher.WidthDescription = 155
        Me.txtModulflächeSpeicher.WidthUnit = 75
        Me.txtModulflächeSpeicher.WidthValue = 80
        '
        'btnNext
        '
        Me.btnNext.AutoSize = True
        Me.btnNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnNext.BackgroundImage = CType(resources.GetObject("btnNext.BackgroundImage"), System.Drawing.Image)
        Me.btnNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNext.Enabled = False
        Me.btnNext.ForeColor = System.Drawing.Color.White
        Me.btnNext.Location = New System.Drawing.Point(630, 3)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.PictureFocus = Nothing
        Me.btnNext.PictureHover = Nothing
        Me.btnNext.PictureNormal = Nothing
        Me.btnNext.Size = New System.Drawing.Size(27, 22)
        Me.btnNext.TabIndex = 43
        Me.btnNext.Tag = "Weiter"
        '
        'txtEnEVAnforderung
        '
        Me.txtEnEVAnforderung.AutoSize = True
        Me.txtEnEVAnforderung.Font = New System.Drawing.Font("", 9.0!)
        Me.txtEnEVAnforderung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtEnEVAnforderung.Location = New System.Drawing.Point(315, 68)
        Me.txtEnEVAnforderung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.txtEnEVAnforderung.Name = "txtEnEVAnforderung"
        Me.txtEnEVAnforderung.Size = New System.Drawing.Size(274, 23)
        Me.txtEnEVAnforderung.TabIndex = 35
        Me.txtEnEVAnforderung.Tag = Nothing
        Me.txtEnEVAnforderung.TextLanguage = ""
        Me.txtEnEVAnforderung.Unit = ""
        Me.txtEnEVAnforderung.Value = ""
        Me.txtEnEVAnforderung.ValueDefault = ""
        Me.txtEnEVAnforderung.ValueEditable = False
        Me.txtEnEVAnforderung.ValueHighlighted = False
        Me.txtEnEVAnforderung.WidthDescription = 155
        Me.txtEnEVAnforderung.WidthUnit = 35
        Me.txtEnEVAnforderung.WidthValue = 80
        '
        'pnlErgebnis
        '
        Me.pnlErgebnis.BackColor = System.Drawing.Color.Transparent
        Me.pnlErgebnis.BackColor = System.Drawing.Color.Transparent
        Me.pnlErgebnis.Controls.Add(Me.txtErgebnisZeile1)
        Me.pnlErgebnis.Controls.Add(Me.txtErgebnisZeile2)
        Me.pnlErgebnis.Controls.Add(Me.pnlAuswahl)
        Me.pnlErgebnis.Location = New System.Drawing.Point(20, 124)
        Me.pnlErgebnis.Name = "pnlErgebnis"
        Me.pnlErgebnis.Size = New System.Drawing.Size(840, 120)
        Me.pnlErgebnis.TabIndex = 2
        '
        'txtErgebnisZeile1
        '
        Me.txtErgebnisZeile1.AutoSize = True
        Me.txtErgebnisZeile1.Font = New System.Drawing.Font("", 9.0!)
        Me.txtErgebnisZeile1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtErgebnisZeile1.Location = New System.Drawing.Point(0, 0)
        Me.txtErgebnisZeile1.Name = "txtErgebnisZeile1"
        Me.txtErgebnisZeile1.Size = New System.Drawing.Size(703, 23)
        Me.txtErgebnisZeile1.TabIndex = 37
        Me.txtErgebnisZeile1.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtErgebnisZeile1.Tag = Nothing
        Me.txtErgebnisZeile1.TextLanguage = ""
        Me.txtErgebnisZeile1.Unit = Nothing
        Me.txtErgebnisZeile1.Value = ""
        Me.txtErgebnisZeile1.ValueDefault = ""
        Me.txtErgebnisZeile1.ValueEditable = False
        Me.txtErgebnisZeile1.WidthDescription = 292
        Me.txtErgebnisZeile1.WidthUnit = 0
        Me.txtErgebnisZeile1.WidthValue = 407
        '
        'txtErgebnisZeile2
        '
        Me.txtErgebnisZeile2.AutoSize = True
        Me.txtErgebnisZeile2.Font = New System.Drawing.Font("", 9.0!)
        Me.txtErgebnisZeile2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtErgebnisZeile2.Location = New System.Drawing.Point(0, 21)
        Me.txtErgebnisZeile2.Name = "txtErgebnisZeile2"
        Me.txtErgebnisZeile2.Size = New System.Drawing.Size(703, 23)
        Me.txtErgebnisZeile2.TabIndex = 38
        Me.txtErgebnisZeile2.TextAlignment = System.Drawing.ContentAlignment.MiddleLeft
        Me.txtErgebnisZeile2.Tag = Nothing
        Me.txtErgebnisZeile2.TextLanguage = ""
        Me.txtErgebnisZeile2.Unit = Nothing
        Me.txtErgebnisZeile2.Value = ""
        Me.txtErgebnisZeile2.ValueDefault = ""
        Me.txtErgebnisZeile2.ValueEditable = False
        Me.txtErgebnisZeile2.WidthDescription = 292
        Me.txtErgebnisZeile2.WidthUnit = 0
        Me.txtErgebnisZeile2.WidthValue = 407
        '
        'pnlAuswahl
        '
        Me.pnlAuswahl.BackColor = System.Drawing.Color.Transparent
        Me.pnlAuswahl.BackColor = System.Drawing.Color.Transparent
        Me.pnlAuswahl.Controls.Add(Me.txtAuswahl3)
        Me.pnlAuswahl.Controls.Add(Me.btnOption2)
        Me.pnlAuswahl.Controls.Add(Me.txtAuswahl1)
        Me.pnlAuswahl.Controls.Add(Me.txtAuswahl4)
        Me.pnlAuswahl.Controls.Add(Me.btnOption1)
        Me.pnlAuswahl.Controls.Add(Me.btnNext3)
        Me.pnlAuswahl.Controls.Add(Me.txtAuswahl2)
        Me.pnlAuswahl.Location = New System.Drawing.Point(0, 0)
        Me.pnlAuswahl.Name = "pnlAuswahl"
        Me.pnlAuswahl.Size = New System.Drawing.Size(705, 120)
        Me.pnlAuswahl.TabIndex = 43
        '
        'txtAuswahl3
        '
        Me.txtAuswahl3.AutoSize = True
        Me.txtAuswahl3.Font = New System.Drawing.Font("", 9.0!)
        Me.txtAuswahl3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtAuswahl3.Location = New System.Drawing.Point(0, 63)
        Me.txtAuswahl3.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.txtAuswahl3.Name = "txtAuswahl3"
        Me.txtAuswahl3.Size = New System.Drawing.Size(274, 23)
        Me.txtAuswahl3.TabIndex = 39
        Me.txtAuswahl3.Tag = Nothing
        Me.txtAuswahl3.TextLanguage = ""
        Me.txtAuswahl3.Unit = ""
        Me.txtAuswahl3.Value = ""
        Me.txtAuswahl3.ValueDefault = ""
        Me.txtAuswahl3.ValueEditable = False
        Me.txtAuswahl3.WidthDescription = 155
        Me.txtAuswahl3.WidthUnit = 35
        Me.txtAuswahl3.WidthValue = 80
        '
        'btnOption2
        '
        Me.btnOption2.AutoSize = True
        Me.btnOption2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnOption2.BackgroundImage = CType(resources.GetObject("btnOption2.BackgroundImage"), System.Drawing.Image)
        Me.btnOption2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOption2.Enabled = False
        Me.btnOption2.ForeColor = System.Drawing.Color.White
        Me.btnOption2.Location = New System.Drawing.Point(190, 94)
        Me.btnOption2.Name = "btnOption2"
        Me.btnOption2.PictureFocus = Nothing
        Me.btnOption2.PictureHover = Nothing
        Me.btnOption2.PictureNormal = Nothing
        Me.btnOption2.Size = New System.Drawing.Size(150, 23)
        Me.btnOption2.TabIndex = 0
        Me.btnOption2.Tag = ""
        '
        'txtAuswahl1
        '
        Me.txtAuswahl1.AutoSize = True
        Me.txtAuswahl1.Font = New System.Drawing.Font("", 9.0!)
        Me.txtAuswahl1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtAuswahl1.Location = New System.Drawing.Point(0, 42)
        Me.txtAuswahl1.Name = "txtAuswahl1"
        Me.txtAuswahl1.Size = New System.Drawing.Size(259, 23)
        Me.txtAuswahl1.TabIndex = 41
        Me.txtAuswahl1.Tag = Nothing
        Me.txtAuswahl1.TextLanguage = ""
        Me.txtAuswahl1.Unit = ""
        Me.txtAuswahl1.Value = ""
        Me.txtAuswahl1.ValueDefault = ""
        Me.txtAuswahl1.ValueEditable = False
        Me.txtAuswahl1.WidthDescription = 155
        Me.txtAuswahl1.WidthUnit = 20
        Me.txtAuswahl1.WidthValue = 80
        '
        'txtAuswahl4
        '
        Me.txtAuswahl4.AutoSize = True
        Me.txtAuswahl4.Font = New System.Drawing.Font("", 9.0!)
        Me.txtAuswahl4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtAuswahl4.Location = New System.Drawing.Point(295, 63)
        Me.txtAuswahl4.Name = "txtAuswahl4"
        Me.txtAuswahl4.Size = New System.Drawing.Size(299, 23)
        Me.txtAuswahl4.TabIndex = 42
        Me.txtAuswahl4.Tag = Nothing
        Me.txtAuswahl4.TextLanguage = ""
        Me.txtAuswahl4.Unit = Nothing
        Me.txtAuswahl4.Value = ""
        Me.txtAuswahl4.ValueDefault = ""
        Me.txtAuswahl4.ValueEditable = False
        Me.txtAuswahl4.WidthDescription = 185
        Me.txtAuswahl4.WidthValue = 60
        '
        'btnOption1
        '
        Me.btnOption1.AutoSize = True
        Me.btnOption1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnOption1.BackgroundImage = CType(resources.GetObject("btnOption1.BackgroundImage"), System.Drawing.Image)
        Me.btnOption1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOption1.Enabled = False
        Me.btnOption1.ForeColor = System.Drawing.Color.White
        Me.btnOption1.Location = New System.Drawing.Point(33, 94)
        Me.btnOption1.Name = "btnOption1"
        Me.btnOption1.PictureFocus = Nothing
        Me.btnOption1.PictureHover = Nothing
        Me.btnOption1.PictureNormal = Nothing
        Me.btnOption1.Size = New System.Drawing.Size(150, 23)
        Me.btnOption1.TabIndex = 1
        Me.btnOption1.Tag = ""
        '
        'btnNext3
        '
        Me.btnNext3.AutoSize = True
        Me.btnNext3.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnNext3.BackgroundImage = CType(resources.GetObject("btnNext3.BackgroundImage"), System.Drawing.Image)
        Me.btnNext3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNext3.Enabled = True
        Me.btnNext3.ForeColor = System.Drawing.Color.White
        Me.btnNext3.Location = New System.Drawing.Point(0, 94)
        Me.btnNext3.Name = "btnNext3"
        Me.btnNext3.PictureFocus = My.Resources.ImageButton1Hover
        Me.btnNext3.PictureHover = My.Resources.ImageButton1Hover
        Me.btnNext3.PictureNormal = My.Resources.ImageButton1
        Me.btnNext3.Size = New System.Drawing.Size(27, 23)
        Me.btnNext3.TabIndex = 43
        Me.btnNext3.Tag = "Weiter"
        '
        'txtAuswahl2
        '
        Me.txtAuswahl2.AutoSize = True
        Me.txtAuswahl2.Font = New System.Drawing.Font("", 9.0!)
        Me.txtAuswahl2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtAuswahl2.Location = New System.Drawing.Point(295, 42)
        Me.txtAuswahl2.Name = "txtAuswahl2"
        Me.txtAuswahl2.Size = New System.Drawing.Size(259, 23)
        Me.txtAuswahl2.TabIndex = 40
        Me.txtAuswahl2.Tag = Nothing
        Me.txtAuswahl2.TextLanguage = ""
        Me.txtAuswahl2.Unit = ""
        Me.txtAuswahl2.Value = ""
        Me.txtAuswahl2.ValueDefault = ""
        Me.txtAuswahl2.ValueEditable = False
        Me.txtAuswahl2.WidthDescription = 155
        Me.txtAuswahl2.WidthUnit = 20
        Me.txtAuswahl2.WidthValue = 80
        '
        'btnNext2
        '
        Me.btnNext2.AutoSize = True
        Me.btnNext2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnNext2.BackgroundImage = CType(resources.GetObject("btnNext2.BackgroundImage"), System.Drawing.Image)
        Me.btnNext2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNext2.Enabled = True
        Me.btnNext2.ForeColor = System.Drawing.Color.White
        Me.btnNext2.Location = New System.Drawing.Point(630, 26)
        Me.btnNext2.Name = "btnNext2"
        Me.btnNext2.PictureFocus = My.Resources.ImageButton2Hover
        Me.btnNext2.PictureHover = My.Resources.ImageButton2Hover
        Me.btnNext2.PictureNormal = My.Resources.ImageButton2
        Me.btnNext2.Size = New System.Drawing.Size(27, 22)
        Me.btnNext2.TabIndex = 43
        Me.btnNext2.Tag = "Weiter"
        '
        'UserPVSpeicherErgebnis
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.gbxGesamt)
        Me.Name = "UserPVSpeicherErgebnis"
        Me.Size = New System.Drawing.Size(866, 412)
        Me.Tag = ""
        Me.gbxGesamt.ResumeLayout(False)
        Me.pnlBody.ResumeLayout(False)
        Me.pnlErgebnis.ResumeLayout(False)
        Me.pnlAuswahl.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents gbxGesamt As Galnelio.Controls.GroupBoxLanguage
    Private WithEvents lblModulfläche As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents txtModulflächeSpeicher As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents txtEnergiebedarf As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents txtInvestitionen As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents txtEnEVAnforderung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents txtWert1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents txtWert2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents txtWert3 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents pnlBody As Galnelio.Controls.Panel
    Private WithEvents lblHinweis As Galnelio.Controls.LabelLanguage
    Private WithEvents pnlContainer As Galnelio.Controls.Panel
    Private WithEvents txtWert4 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents btnNext As Galnelio.Controls.ButtonLanguage
    Private WithEvents txtWert5 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents pnlErgebnis As Galnelio.Controls.Panel
    Private WithEvents txtErgebnisZeile1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents txtErgebnisZeile2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents pnlAuswahl As Galnelio.Controls.Panel
    Private WithEvents txtAuswahl1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents btnNext2 As Galnelio.Controls.ButtonLanguage
    Private WithEvents txtAuswahl2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents txtAuswahl3 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents btnNext3 As Galnelio.Controls.ButtonLanguage
    Private WithEvents btnOption1 As Galnelio.Controls.ButtonLanguage
    Private WithEvents txtAuswahl4 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Private WithEvents btnOption2 As Galnelio.Controls.ButtonLanguage

End Class
End Namespace
