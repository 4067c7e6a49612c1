Partial Class FrmKundendaten
    Inherits FrmDatabase

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmKundendaten))
        Me.ListView1 = New Galnelio.Controls.ListView
        Me.ListBoxAnlagenDetails = New Galnelio.Controls.ListView
        Me.tbLand = New Galnelio.Controls.TextboxDescValueUnit
        Me.tbOrt = New Galnelio.Controls.TextboxDescValueUnit
        Me.tbStr = New Galnelio.Controls.TextboxDescValueUnit
        Me.tbEmpfaenger1 = New Galnelio.Controls.TextboxDescValueUnit
        Me.tbPLZ = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.tbEmpfaenger2 = New Galnelio.Controls.TextboxDescValueUnit
        Me.tbTelefon = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.tbFax = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.tbEmail = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.tbMobil = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.btnAbbrechen = New Galnelio.Controls.ButtonLanguage
        Me.btnVorgaengeBearbeiten = New Galnelio.Controls.ButtonLanguage
        Me.btnSpeichern = New Galnelio.Controls.ButtonLanguage
        Me.btnVorgaengeAnzeigen = New Galnelio.Controls.ButtonLanguage
        Me.btnExport = New Galnelio.Controls.ButtonLanguage
        Me.btnImport = New Galnelio.Controls.ButtonLanguage
        Me.lvImport = New Galnelio.Controls.ListView
        Me.btnVorgaenge = New Galnelio.Controls.ButtonLanguage
        Me.btnLoeschen = New Galnelio.Controls.ButtonLanguage
        Me.btnBearbeiten = New Galnelio.Controls.ButtonLanguage
        Me.btnNeu = New Galnelio.Controls.ButtonLanguage
        Me.btnKopieren = New Galnelio.Controls.ButtonLanguage
        Me.tbBestellNr = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.tbAnrede = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.tbName = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.userRegisterkarten.SuspendLayout()
        Me.pOverview.SuspendLayout()
        Me.pEdit.SuspendLayout()
        Me.pImportExport.SuspendLayout()
        Me.SuspendLayout()
        '
        'panDummyTop
        '
        Me.panDummyTop.BackgroundImage = CType(resources.GetObject("panDummyTop.BackgroundImage"), System.Drawing.Image)
        Me.panDummyTop.Size = New System.Drawing.Size(674, 313)
        Me.panDummyTop.TabIndex = 0
        '
        'userRegisterkarten
        '
        Me.userRegisterkarten.Size = New System.Drawing.Size(674, 37)
        '
        'pOverview
        '
        Me.pOverview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pOverview.Controls.Add(Me.btnKopieren)
        Me.pOverview.Controls.Add(Me.btnVorgaenge)
        Me.pOverview.Controls.Add(Me.btnLoeschen)
        Me.pOverview.Controls.Add(Me.btnBearbeiten)
        Me.pOverview.Controls.Add(Me.btnNeu)
        Me.pOverview.Controls.Add(Me.ListView1)
        Me.pOverview.Location = New System.Drawing.Point(0, 0)
        Me.pOverview.Size = New System.Drawing.Size(672, 313)
        '
        'pEdit
        '
        Me.pEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pEdit.Controls.Add(Me.tbBestellNr)
        Me.pEdit.Controls.Add(Me.tbAnrede)
        Me.pEdit.Controls.Add(Me.tbName)
        Me.pEdit.Controls.Add(Me.btnAbbrechen)
        Me.pEdit.Controls.Add(Me.btnVorgaengeBearbeiten)
        Me.pEdit.Controls.Add(Me.btnSpeichern)
        Me.pEdit.Controls.Add(Me.tbLand)
        Me.pEdit.Controls.Add(Me.tbOrt)
        Me.pEdit.Controls.Add(Me.tbStr)
        Me.pEdit.Controls.Add(Me.tbEmpfaenger1)
        Me.pEdit.Controls.Add(Me.tbPLZ)
        Me.pEdit.Controls.Add(Me.tbEmpfaenger2)
        Me.pEdit.Controls.Add(Me.tbTelefon)
        Me.pEdit.Controls.Add(Me.tbFax)
        Me.pEdit.Controls.Add(Me.tbEmail)
        Me.pEdit.Controls.Add(Me.tbMobil)
        Me.pEdit.Location = New System.Drawing.Point(0, 0)
        Me.pEdit.Size = New System.Drawing.Size(672, 313)
        '
        'pImportExport
        '
        Me.pImportExport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pImportExport.Controls.Add(Me.lvImport)
        Me.pImportExport.Controls.Add(Me.btnImport)
        Me.pImportExport.Controls.Add(Me.btnExport)
        Me.pImportExport.Location = New System.Drawing.Point(0, 0)
        Me.pImportExport.Size = New System.Drawing.Size(672, 313)
        '
        'pCopy
        '
        Me.pCopy.Location = New System.Drawing.Point(0, 0)
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(444, 350)
        Me.buFrmBaseOk.TabIndex = 1
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(557, 352)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(316, 350)
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ListView1.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ListView1.Location = New System.Drawing.Point(20, 20)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.RowHeight = 16
        Me.ListView1.Size = New System.Drawing.Size(630, 247)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'ListBoxAnlagenDetails
        '
        Me.ListBoxAnlagenDetails.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ListBoxAnlagenDetails.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ListBoxAnlagenDetails.Location = New System.Drawing.Point(20, 20)
        Me.ListBoxAnlagenDetails.Name = "ListBoxAnlagenDetails"
        Me.ListBoxAnlagenDetails.RowHeight = 16
        Me.ListBoxAnlagenDetails.Size = New System.Drawing.Size(630, 188)
        Me.ListBoxAnlagenDetails.TabIndex = 0
        Me.ListBoxAnlagenDetails.UseCompatibleStateImageBehavior = False
        '
        'tbLand
        '
        Me.tbLand.ValueMinValue = 0
        Me.tbLand.ValueMaxValue = 0
        Me.tbLand.AutoSize = True
        Me.tbLand.Location = New System.Drawing.Point(20, 178)
        Me.tbLand.MaxLength = 30
        Me.tbLand.Name = "tbLand"
        Me.tbLand.Size = New System.Drawing.Size(300, 23)
        Me.tbLand.TabIndex = 8
        Me.tbLand.DescriptionVisible = True
        Me.tbLand.Text = Nothing
        Me.tbLand.Description = "Land:"
        Me.tbLand.UnitText = ""
        Me.tbLand.Value = ""
        Me.tbLand.DescriptionWidth = 150
        Me.tbLand.UnitWidth = 0
        Me.tbLand.ValueWidth = 150
        '
        'tbOrt
        '
        Me.tbOrt.ValueMinValue = 0
        Me.tbOrt.ValueMaxValue = 0
        Me.tbOrt.AutoSize = True
        Me.tbOrt.Location = New System.Drawing.Point(350, 145)
        Me.tbOrt.MaxLength = 30
        Me.tbOrt.Name = "tbOrt"
        Me.tbOrt.Size = New System.Drawing.Size(300, 23)
        Me.tbOrt.TabIndex = 7
        Me.tbOrt.DescriptionVisible = True
        Me.tbOrt.Text = Nothing
        Me.tbOrt.Description = "Ort:"
        Me.tbOrt.UnitText = ""
        Me.tbOrt.Value = ""
        Me.tbOrt.DescriptionWidth = 150
        Me.tbOrt.UnitWidth = 0
        Me.tbOrt.ValueWidth = 150
        '
        'tbStr
        '
        Me.tbStr.ValueMinValue = 0
        Me.tbStr.ValueMaxValue = 0
        Me.tbStr.AutoSize = True
        Me.tbStr.Location = New System.Drawing.Point(20, 112)
        Me.tbStr.MaxLength = 30
        Me.tbStr.Name = "tbStr"
        Me.tbStr.Size = New System.Drawing.Size(300, 23)
        Me.tbStr.TabIndex = 5
        Me.tbStr.DescriptionVisible = True
        Me.tbStr.Text = Nothing
        Me.tbStr.Description = "Straße:"
        Me.tbStr.UnitText = ""
        Me.tbStr.Value = ""
        Me.tbStr.DescriptionWidth = 150
        Me.tbStr.UnitWidth = 0
        Me.tbStr.ValueWidth = 150
        '
        'tbEmpfaenger1
        '
        Me.tbEmpfaenger1.ValueMinValue = 0
        Me.tbEmpfaenger1.ValueMaxValue = 0
        Me.tbEmpfaenger1.AutoSize = True
        Me.tbEmpfaenger1.Location = New System.Drawing.Point(20, 79)
        Me.tbEmpfaenger1.MaxLength = 30
        Me.tbEmpfaenger1.Name = "tbEmpfaenger1"
        Me.tbEmpfaenger1.Size = New System.Drawing.Size(300, 23)
        Me.tbEmpfaenger1.TabIndex = 3
        Me.tbEmpfaenger1.DescriptionVisible = True
        Me.tbEmpfaenger1.Text = Nothing
        Me.tbEmpfaenger1.Description = "Empfänger 1:"
        Me.tbEmpfaenger1.UnitText = ""
        Me.tbEmpfaenger1.Value = ""
        Me.tbEmpfaenger1.DescriptionWidth = 150
        Me.tbEmpfaenger1.UnitWidth = 0
        Me.tbEmpfaenger1.ValueWidth = 150
        '
        'tbPLZ
        '
        Me.tbPLZ.DecimalPlaces = 0
        Me.tbPLZ.ValueHeight = 23
        Me.tbPLZ.AutoSize = True
        Me.tbPLZ.NumbersOnly = True
        Me.tbPLZ.Location = New System.Drawing.Point(20, 145)
        Me.tbPLZ.MaxLength = 10
        Me.tbPLZ.Name = "tbPLZ"
        Me.tbPLZ.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbPLZ.Size = New System.Drawing.Size(300, 23)
        Me.tbPLZ.TabIndex = 6
        Me.tbPLZ.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbPLZ.Text = Nothing
        Me.tbPLZ.Description = "Postleitzahl:"
        Me.tbPLZ.UnitText = ""
        Me.tbPLZ.Value = ""
        Me.tbPLZ.Maske = Galnelio.Globals.Enums.Maske.Postleitzahl
        Me.tbPLZ.DescriptionWidth = 150
        Me.tbPLZ.UnitWidth = 0
        Me.tbPLZ.ValueWidth = 150
        '
        'tbEmpfaenger2
        '
        Me.tbEmpfaenger2.ValueMinValue = 0
        Me.tbEmpfaenger2.ValueMaxValue = 0
        Me.tbEmpfaenger2.AutoSize = True
        Me.tbEmpfaenger2.Location = New System.Drawing.Point(350, 79)
        Me.tbEmpfaenger2.MaxLength = 30
        Me.tbEmpfaenger2.Name = "tbEmpfaenger2"
        Me.tbEmpfaenger2.Size = New System.Drawing.Size(300, 23)
        Me.tbEmpfaenger2.TabIndex = 4
        Me.tbEmpfaenger2.DescriptionVisible = True
        Me.tbEmpfaenger2.Text = Nothing
        Me.tbEmpfaenger2.Description = "Empfänger 2:"
        Me.tbEmpfaenger2.UnitText = ""
        Me.tbEmpfaenger2.Value = ""
        Me.tbEmpfaenger2.DescriptionWidth = 150
        Me.tbEmpfaenger2.UnitWidth = 0
        Me.tbEmpfaenger2.ValueWidth = 150
        '
        'tbTelefon
        '
        Me.tbTelefon.DecimalPlaces = 0
        Me.tbTelefon.ValueHeight = 23
        Me.tbTelefon.AutoSize = True
        Me.tbTelefon.Location = New System.Drawing.Point(20, 211)
        Me.tbTelefon.MaxLength = 30
        Me.tbTelefon.Name = "tbTelefon"
        Me.tbTelefon.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbTelefon.Size = New System.Drawing.Size(300, 23)
        Me.tbTelefon.TabIndex = 9
        Me.tbTelefon.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbTelefon.Text = Nothing
        Me.tbTelefon.Description = "Telefon:"
        Me.tbTelefon.UnitText = ""
        Me.tbTelefon.Value = ""
        Me.tbTelefon.Maske = Galnelio.Globals.Enums.Maske.KommunikationsNummer
        Me.tbTelefon.DescriptionWidth = 150
        Me.tbTelefon.UnitWidth = 0
        Me.tbTelefon.ValueWidth = 150
        '
        'tbFax
        '
        Me.tbFax.DecimalPlaces = 0
        Me.tbFax.ValueHeight = 23
        Me.tbFax.AutoSize = True
        Me.tbFax.Location = New System.Drawing.Point(350, 211)
        Me.tbFax.MaxLength = 30
        Me.tbFax.Name = "tbFax"
        Me.tbFax.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbFax.Size = New System.Drawing.Size(300, 23)
        Me.tbFax.TabIndex = 10
        Me.tbFax.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbFax.Text = Nothing
        Me.tbFax.Description = "Fax:"
        Me.tbFax.UnitText = ""
        Me.tbFax.Value = ""
        Me.tbFax.Maske = Galnelio.Globals.Enums.Maske.KommunikationsNummer
        Me.tbFax.DescriptionWidth = 150
        Me.tbFax.UnitWidth = 0
        Me.tbFax.ValueWidth = 150
        '
        'tbEmail
        '
        Me.tbEmail.DecimalPlaces = 0
        Me.tbEmail.ValueHeight = 23
        Me.tbEmail.AutoSize = True
        Me.tbEmail.Location = New System.Drawing.Point(350, 244)
        Me.tbEmail.MaxLength = 75
        Me.tbEmail.Name = "tbEmail"
        Me.tbEmail.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbEmail.Size = New System.Drawing.Size(300, 23)
        Me.tbEmail.TabIndex = 12
        Me.tbEmail.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbEmail.Text = Nothing
        Me.tbEmail.Description = "E-Mail:"
        Me.tbEmail.UnitText = ""
        Me.tbEmail.Value = ""
        Me.tbEmail.Maske = Galnelio.Globals.Enums.Maske.EmailAdresse
        Me.tbEmail.DescriptionWidth = 150
        Me.tbEmail.UnitWidth = 0
        Me.tbEmail.ValueWidth = 150
        '
        'tbMobil
        '
        Me.tbMobil.DecimalPlaces = 0
        Me.tbMobil.ValueHeight = 23
        Me.tbMobil.AutoSize = True
        Me.tbMobil.Location = New System.Drawing.Point(20, 244)
        Me.tbMobil.MaxLength = 30
        Me.tbMobil.Name = "tbMobil"
        Me.tbMobil.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbMobil.Size = New System.Drawing.Size(300, 23)
        Me.tbMobil.TabIndex = 11
        Me.tbMobil.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbMobil.Text = Nothing
        Me.tbMobil.Description = "Mobil:"
        Me.tbMobil.UnitText = ""
        Me.tbMobil.Value = ""
        Me.tbMobil.Maske = Galnelio.Globals.Enums.Maske.KommunikationsNummer
        Me.tbMobil.DescriptionWidth = 150
        Me.tbMobil.UnitWidth = 0
        Me.tbMobil.ValueWidth = 150
        '
        'btnAbbrechen
        '
        Me.btnAbbrechen.AutoSize = True
        Me.btnAbbrechen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnAbbrechen.BackgroundImage = CType(resources.GetObject("btnAbbrechen.BackgroundImage"), System.Drawing.Image)
        Me.btnAbbrechen.BorderColor = System.Drawing.Color.Transparent
        Me.btnAbbrechen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnAbbrechen.Location = New System.Drawing.Point(131, 280)
        Me.btnAbbrechen.Name = "btnAbbrechen"
        Me.btnAbbrechen.Size = New System.Drawing.Size(105, 23)
        Me.btnAbbrechen.TabIndex = 14
        Me.btnAbbrechen.Text = "Abbrechen"
        Me.btnAbbrechen.ToolTipText = Nothing
        '
        'btnVorgaengeBearbeiten
        '
        Me.btnVorgaengeBearbeiten.AutoSize = True
        Me.btnVorgaengeBearbeiten.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnVorgaengeBearbeiten.BackgroundImage = CType(resources.GetObject("btnVorgaengeBearbeiten.BackgroundImage"), System.Drawing.Image)
        Me.btnVorgaengeBearbeiten.BorderColor = System.Drawing.Color.Transparent
        Me.btnVorgaengeBearbeiten.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnVorgaengeBearbeiten.Location = New System.Drawing.Point(545, 280)
        Me.btnVorgaengeBearbeiten.Name = "btnVorgaengeBearbeiten"
        Me.btnVorgaengeBearbeiten.Size = New System.Drawing.Size(105, 23)
        Me.btnVorgaengeBearbeiten.TabIndex = 15
        Me.btnVorgaengeBearbeiten.Text = "Vorgänge"
        Me.btnVorgaengeBearbeiten.ToolTipText = Nothing
        '
        'btnSpeichern
        '
        Me.btnSpeichern.AutoSize = True
        Me.btnSpeichern.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnSpeichern.BackgroundImage = CType(resources.GetObject("btnSpeichern.BackgroundImage"), System.Drawing.Image)
        Me.btnSpeichern.BorderColor = System.Drawing.Color.Transparent
        Me.btnSpeichern.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSpeichern.Location = New System.Drawing.Point(20, 280)
        Me.btnSpeichern.Name = "btnSpeichern"
        Me.btnSpeichern.Size = New System.Drawing.Size(105, 23)
        Me.btnSpeichern.TabIndex = 13
        Me.btnSpeichern.Text = "Speichern"
        Me.btnSpeichern.ToolTipText = Nothing
        '
        'btnVorgaengeAnzeigen
        '
        Me.btnVorgaengeAnzeigen.AutoSize = True
        Me.btnVorgaengeAnzeigen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnVorgaengeAnzeigen.BackgroundImage = CType(resources.GetObject("btnVorgaengeAnzeigen.BackgroundImage"), System.Drawing.Image)
        Me.btnVorgaengeAnzeigen.BorderColor = System.Drawing.Color.Transparent
        Me.btnVorgaengeAnzeigen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnVorgaengeAnzeigen.Location = New System.Drawing.Point(545, 221)
        Me.btnVorgaengeAnzeigen.Name = "btnVorgaengeAnzeigen"
        Me.btnVorgaengeAnzeigen.Size = New System.Drawing.Size(105, 23)
        Me.btnVorgaengeAnzeigen.TabIndex = 168
        Me.btnVorgaengeAnzeigen.Text = "Vorgänge"
        Me.btnVorgaengeAnzeigen.ToolTipText = Nothing
        '
        'btnExport
        '
        Me.btnExport.AutoSize = True
        Me.btnExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnExport.BackgroundImage = CType(resources.GetObject("btnExport.BackgroundImage"), System.Drawing.Image)
        Me.btnExport.BorderColor = System.Drawing.Color.Transparent
        Me.btnExport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnExport.Location = New System.Drawing.Point(131, 280)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(105, 23)
        Me.btnExport.TabIndex = 167
        Me.btnExport.Text = "Export"
        Me.btnExport.ToolTipText = Nothing
        Me.btnExport.Visible = False
        '
        'btnImport
        '
        Me.btnImport.AutoSize = True
        Me.btnImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnImport.BackgroundImage = CType(resources.GetObject("btnImport.BackgroundImage"), System.Drawing.Image)
        Me.btnImport.BorderColor = System.Drawing.Color.Transparent
        Me.btnImport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnImport.Location = New System.Drawing.Point(20, 280)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(105, 23)
        Me.btnImport.TabIndex = 166
        Me.btnImport.Text = "Import"
        Me.btnImport.ToolTipText = Nothing
        Me.btnImport.Visible = False
        '
        'lvImport
        '
        Me.lvImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.lvImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.lvImport.Location = New System.Drawing.Point(20, 20)
        Me.lvImport.Name = "lvImport"
        Me.lvImport.RowHeight = 16
        Me.lvImport.Size = New System.Drawing.Size(630, 247)
        Me.lvImport.TabIndex = 169
        Me.lvImport.UseCompatibleStateImageBehavior = False
        '
        'btnVorgaenge
        '
        Me.btnVorgaenge.AutoSize = True
        Me.btnVorgaenge.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnVorgaenge.BackgroundImage = CType(resources.GetObject("btnVorgaenge.BackgroundImage"), System.Drawing.Image)
        Me.btnVorgaenge.BorderColor = System.Drawing.Color.Transparent
        Me.btnVorgaenge.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnVorgaenge.Location = New System.Drawing.Point(545, 280)
        Me.btnVorgaenge.Name = "btnVorgaenge"
        Me.btnVorgaenge.Size = New System.Drawing.Size(105, 23)
        Me.btnVorgaenge.TabIndex = 170
        Me.btnVorgaenge.Text = "Vorgänge"
        Me.btnVorgaenge.ToolTipText = Nothing
        '
        'btnLoeschen
        '
        Me.btnLoeschen.AutoSize = True
        Me.btnLoeschen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnLoeschen.BackgroundImage = CType(resources.GetObject("btnLoeschen.BackgroundImage"), System.Drawing.Image)
        Me.btnLoeschen.BorderColor = System.Drawing.Color.Transparent
        Me.btnLoeschen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnLoeschen.Location = New System.Drawing.Point(242, 280)
        Me.btnLoeschen.Name = "btnLoeschen"
        Me.btnLoeschen.Size = New System.Drawing.Size(105, 23)
        Me.btnLoeschen.TabIndex = 0
        Me.btnLoeschen.Text = "Löschen"
        Me.btnLoeschen.ToolTipText = Nothing
        '
        'btnBearbeiten
        '
        Me.btnBearbeiten.AutoSize = True
        Me.btnBearbeiten.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnBearbeiten.BackgroundImage = CType(resources.GetObject("btnBearbeiten.BackgroundImage"), System.Drawing.Image)
        Me.btnBearbeiten.BorderColor = System.Drawing.Color.Transparent
        Me.btnBearbeiten.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnBearbeiten.Location = New System.Drawing.Point(131, 280)
        Me.btnBearbeiten.Name = "btnBearbeiten"
        Me.btnBearbeiten.Size = New System.Drawing.Size(105, 23)
        Me.btnBearbeiten.TabIndex = 168
        Me.btnBearbeiten.Text = "Bearbeiten"
        Me.btnBearbeiten.ToolTipText = Nothing
        '
        'btnNeu
        '
        Me.btnNeu.AutoSize = True
        Me.btnNeu.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnNeu.BackgroundImage = CType(resources.GetObject("btnNeu.BackgroundImage"), System.Drawing.Image)
        Me.btnNeu.BorderColor = System.Drawing.Color.Transparent
        Me.btnNeu.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnNeu.Location = New System.Drawing.Point(20, 280)
        Me.btnNeu.Name = "btnNeu"
        Me.btnNeu.Size = New System.Drawing.Size(105, 23)
        Me.btnNeu.TabIndex = 167
        Me.btnNeu.Text = "Neu"
        Me.btnNeu.ToolTipText = Nothing
        '
        'btnKopieren
        '
        Me.btnKopieren.AutoSize = True
        Me.btnKopieren.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnKopieren.BackgroundImage = CType(resources.GetObject("btnKopieren.BackgroundImage"), System.Drawing.Image)
        Me.btnKopieren.BorderColor = System.Drawing.Color.Transparent
        Me.btnKopieren.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnKopieren.Location = New System.Drawing.Point(353, 280)
        Me.btnKopieren.Name = "btnKopieren"
        Me.btnKopieren.Size = New System.Drawing.Size(105, 23)
        Me.btnKopieren.TabIndex = 1
        Me.btnKopieren.Text = "Kopieren"
        Me.btnKopieren.ToolTipText = Nothing
        '
        'tbBestellNr
        '
        Me.tbBestellNr.DecimalPlaces = 0
        Me.tbBestellNr.ValueHeight = 23
        Me.tbBestellNr.AutoSize = True
        Me.tbBestellNr.Location = New System.Drawing.Point(20, 14)
        Me.tbBestellNr.MaxLength = 30
        Me.tbBestellNr.Name = "tbBestellNr"
        Me.tbBestellNr.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbBestellNr.Size = New System.Drawing.Size(300, 23)
        Me.tbBestellNr.TabIndex = 0
        Me.tbBestellNr.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbBestellNr.Text = Nothing
        Me.tbBestellNr.Description = "Kundenreferenz: "
        Me.tbBestellNr.UnitText = ""
        Me.tbBestellNr.Value = ""
        Me.tbBestellNr.DescriptionWidth = 150
        Me.tbBestellNr.UnitWidth = 0
        Me.tbBestellNr.ValueWidth = 150
        '
        'tbAnrede
        '
        Me.tbAnrede.DecimalPlaces = 0
        Me.tbAnrede.ValueHeight = 23
        Me.tbAnrede.AutoSize = True
        Me.tbAnrede.Location = New System.Drawing.Point(20, 45)
        Me.tbAnrede.MaxLength = 30
        Me.tbAnrede.Name = "tbAnrede"
        Me.tbAnrede.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbAnrede.Size = New System.Drawing.Size(300, 23)
        Me.tbAnrede.TabIndex = 1
        Me.tbAnrede.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbAnrede.Text = Nothing
        Me.tbAnrede.Description = "Anrede:"
        Me.tbAnrede.UnitText = ""
        Me.tbAnrede.Value = ""
        Me.tbAnrede.DescriptionWidth = 150
        Me.tbAnrede.UnitWidth = 0
        Me.tbAnrede.ValueWidth = 150
        '
        'tbName
        '
        Me.tbName.DecimalPlaces = 0
        Me.tbName.ValueHeight = 23
        Me.tbName.AutoSize = True
        Me.tbName.Location = New System.Drawing.Point(350, 45)
        Me.tbName.MaxLength = 30
        Me.tbName.Name = "tbName"
        Me.tbName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbName.Size = New System.Drawing.Size(300, 23)
        Me.tbName.TabIndex = 2
        Me.tbName.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbName.Text = Nothing
        Me.tbName.Description = "Name:"
        Me.tbName.UnitText = ""
        Me.tbName.Value = ""
        Me.tbName.DescriptionWidth = 150
        Me.tbName.UnitWidth = 0
        Me.tbName.ValueWidth = 150
        '
        'FrmKundendaten
        '
        Me.ClientSize = New System.Drawing.Size(672, 385)
        Me.Name = "FrmKundendaten"
        Me.userRegisterkarten.ResumeLayout(False)
        Me.pOverview.ResumeLayout(False)
        Me.pEdit.ResumeLayout(False)
        Me.pImportExport.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ListView1 As Galnelio.Controls.ListView
    Friend WithEvents ListBoxAnlagenDetails As Galnelio.Controls.ListView
    Friend WithEvents tbLand As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents tbOrt As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents tbStr As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents tbEmpfaenger1 As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents tbPLZ As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbEmpfaenger2 As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents tbTelefon As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbFax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbEmail As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbMobil As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents btnAbbrechen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnVorgaengeBearbeiten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnSpeichern As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnVorgaengeAnzeigen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnImport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lvImport As Galnelio.Controls.ListView
    Friend WithEvents btnVorgaenge As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnLoeschen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnBearbeiten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnNeu As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnKopieren As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tbBestellNr As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbAnrede As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbName As Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class
