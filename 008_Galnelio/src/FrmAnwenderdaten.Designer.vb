Imports Galnelio.Language
Imports Galnelio.Formulare
Imports Galnelio.Controls
Imports Infragistics.Win.UltraWinToolTip
Imports Galnelio.Globals

Partial Class FrmAnwenderdaten
    Inherits FrmBase

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAnwenderdaten))
        Me.Telefax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.E_Mail = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.Telefon = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.Handy = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.Firma = New Galnelio.Controls.TextboxDescValueUnit()
        Me.PLZOrt = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.Adresse = New Galnelio.Controls.TextboxDescValueUnit()
        Me.Country = New Galnelio.Controls.TextboxDescValueUnit()
        Me.Ide1 = New Galnelio.Controls.TextboxDescValueUnit()
        Me.Ansprechpartner = New Galnelio.Controls.TextboxDescValueUnit()
        Me.Berater = New Galnelio.Controls.TextboxDescValueUnit()
        Me.Vorname = New Galnelio.Controls.TextboxDescValueUnit()
        Me.Anrede2 = New Galnelio.Controls.TextboxDescValueUnit()
        Me.BetriebsertuechtigungsDatum = New Galnelio.Controls.TextboxDescValueUnit()
        Me.Logo_Pfad = New Galnelio.Controls.TextboxDescValueUnit()
        Me.strAnrede = New Galnelio.Controls.TextboxDescValueUnit()
        Me.PicbAnwenderdaten = New Galnelio.Controls.PictureBox()
        Me.Diverses = New Galnelio.Controls.TextboxDescValueUnit()
        Me.btn_DataTransfer_LoadTemplate = New Galnelio.Controls.ButtonLanguage()
        Me.Firma2 = New Galnelio.Controls.TextboxDescValueUnit()
        Me.btn_DataTransfer_BackupTemplate = New Galnelio.Controls.ButtonLanguage()
        Me.GBAnwenderdaten = New Galnelio.Controls.GroupBoxLanguage()
        Me.Panel1 = New Galnelio.Controls.Panel()
        Me.RadioButtonLanguage1 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.RadioButtonLanguage2 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.RadioButtonLanguage3 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.lblLogoGröße = New Galnelio.Controls.LabelLanguage()
        Me.Anrede = New Galnelio.Controls.LabelLanguage()
        Me.XmodLieferant = New Galnelio.Controls.ComboBoxLanguage()
        Me.Bemerkung = New Galnelio.Controls.TextboxDescValueUnit()
        Me.Nachname = New Galnelio.Controls.TextboxDescValueUnit()
        Me.Sonstiges = New Galnelio.Controls.TextboxDescValueUnit()
        Me.ad01 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.ad02 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.ad03 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.ad04 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.ad05 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.Oekologie = New Galnelio.Controls.LabelLanguage()
        Me.cboOekologie = New Galnelio.Controls.ComboBoxLanguage()
        Me.ad06 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        CType(Me.PicbAnwenderdaten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBAnwenderdaten.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(437, 522)
        Me.buFrmBaseClose.TabIndex = 20
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.buFrmBaseApply.Location = New System.Drawing.Point(548, 522)
        Me.buFrmBaseApply.TabIndex = 21
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(323, 522)
        '
        'Telefax
        '
        Me.Telefax.AdditionalWidth = 0
        Me.Telefax.AdjustedHeight = 23
        Me.Telefax.AllowDrop = True
        Me.Telefax.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Telefax.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Telefax.Font = New System.Drawing.Font("", 10.2!)
        Me.Telefax.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Telefax.Location = New System.Drawing.Point(333, 208)
        Me.Telefax.MaxLength = 20
        Me.Telefax.Name = "Telefax"
        Me.Telefax.NextControlOnEnter = True
        Me.Telefax.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.Telefax.Size = New System.Drawing.Size(300, 23)
        Me.Telefax.TabIndex = 11
        Me.Telefax.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Telefax.Text = Nothing
        Me.Telefax.KeyUnique = ""
        Me.Telefax.KeyValue = ""
        Me.Telefax.Language = ""
        Me.Telefax.Mask = Galnelio.Globals.Enums.Maske.KommunikationsNummer
        Me.Telefax.WidthDesc = 150
        Me.Telefax.WidthUnit = 0
        Me.Telefax.WidthValue = 150
        '
        'E_Mail
        '
        Me.E_Mail.AdditionalWidth = 0
        Me.E_Mail.AdjustedHeight = 23
        Me.E_Mail.AllowDrop = True
        Me.E_Mail.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.E_Mail.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.E_Mail.Font = New System.Drawing.Font("", 10.2!)
        Me.E_Mail.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.E_Mail.Location = New System.Drawing.Point(10, 236)
        Me.E_Mail.MaxLength = 50
        Me.E_Mail.Name = "E_Mail"
        Me.E_Mail.NextControlOnEnter = True
        Me.E_Mail.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.E_Mail.Size = New System.Drawing.Size(300, 23)
        Me.E_Mail.TabIndex = 12
        Me.E_Mail.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.E_Mail.Text = Nothing
        Me.E_Mail.KeyUnique = ""
        Me.E_Mail.KeyValue = ""
        Me.E_Mail.Language = ""
        Me.E_Mail.Mask = Galnelio.Globals.Enums.Maske.EmailAdresse
        Me.E_Mail.WidthDesc = 150
        Me.E_Mail.WidthUnit = 0
        Me.E_Mail.WidthValue = 150
        '
        'Telefon
        '
        Me.Telefon.AdditionalWidth = 0
        Me.Telefon.AdjustedHeight = 23
        Me.Telefon.AllowDrop = True
        Me.Telefon.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Telefon.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Telefon.Font = New System.Drawing.Font("", 10.2!)
        Me.Telefon.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Telefon.Location = New System.Drawing.Point(333, 180)
        Me.Telefon.MaxLength = 20
        Me.Telefon.Name = "Telefon"
        Me.Telefon.NextControlOnEnter = True
        Me.Telefon.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.Telefon.Size = New System.Drawing.Size(300, 23)
        Me.Telefon.TabIndex = 9
        Me.Telefon.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Telefon.Text = Nothing
        Me.Telefon.KeyUnique = ""
        Me.Telefon.KeyValue = ""
        Me.Telefon.Language = ""
        Me.Telefon.Mask = Galnelio.Globals.Enums.Maske.KommunikationsNummer
        Me.Telefon.WidthDesc = 150
        Me.Telefon.WidthUnit = 0
        Me.Telefon.WidthValue = 150
        '
        'Handy
        '
        Me.Handy.AdditionalWidth = 0
        Me.Handy.AdjustedHeight = 23
        Me.Handy.AllowDrop = True
        Me.Handy.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Handy.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Handy.Font = New System.Drawing.Font("", 10.2!)
        Me.Handy.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Handy.Location = New System.Drawing.Point(10, 208)
        Me.Handy.Margin = New System.Windows.Forms.Padding(20, 10, 10, 10)
        Me.Handy.MaxLength = 20
        Me.Handy.Name = "Handy"
        Me.Handy.NextControlOnEnter = True
        Me.Handy.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.Handy.Size = New System.Drawing.Size(300, 23)
        Me.Handy.TabIndex = 10
        Me.Handy.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.Handy.Text = Nothing
        Me.Handy.KeyUnique = ""
        Me.Handy.KeyValue = ""
        Me.Handy.Language = ""
        Me.Handy.Mask = Galnelio.Globals.Enums.Maske.KommunikationsNummer
        Me.Handy.WidthDesc = 150
        Me.Handy.WidthUnit = 0
        Me.Handy.WidthValue = 150
        '
        'Firma
        '
        Me.Firma.AdditionalWidth = 0
        Me.Firma.AllowDrop = True
        Me.Firma.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Firma.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Firma.Font = New System.Drawing.Font("", 10.2!)
        Me.Firma.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Firma.Location = New System.Drawing.Point(10, 40)
        Me.Firma.MaxLength = 30
        Me.Firma.Name = "Firma"
        Me.Firma.Size = New System.Drawing.Size(300, 23)
        Me.Firma.TabIndex = 0
        Me.Firma.TabStop = True
        Me.Firma.Text = Nothing
        Me.Firma.TextDesc = ""
        Me.Firma.TextUnit = ""
        Me.Firma.TextValue = ""
        Me.Firma.WidthDesc = 150
        Me.Firma.WidthUnit = 0
        Me.Firma.WidthValue = 150
        '
        'PLZOrt
        '
        Me.PLZOrt.AdditionalWidth = 0
        Me.PLZOrt.AdjustedHeight = 23
        Me.PLZOrt.AllowDrop = True
        Me.PLZOrt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.PLZOrt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.PLZOrt.Font = New System.Drawing.Font("", 10.2!)
        Me.PLZOrt.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.PLZOrt.IsSearchAutoComplete = True
        Me.PLZOrt.Location = New System.Drawing.Point(10, 124)
        Me.PLZOrt.Margin = New System.Windows.Forms.Padding(10, 5, 0, 0)
        Me.PLZOrt.MaxLength = 20
        Me.PLZOrt.Name = "PLZOrt"
        Me.PLZOrt.NextControlOnEnter = True
        Me.PLZOrt.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.PLZOrt.Size = New System.Drawing.Size(300, 23)
        Me.PLZOrt.TabIndex = 3
        Me.PLZOrt.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.PLZOrt.Text = Nothing
        Me.PLZOrt.KeyUnique = ""
        Me.PLZOrt.KeyValue = ""
        Me.PLZOrt.Language = ""
        Me.PLZOrt.Mask = Galnelio.Globals.Enums.Maske.Postleitzahl
        Me.PLZOrt.WidthDesc = 150
        Me.PLZOrt.WidthUnit = 0
        Me.PLZOrt.WidthValue = 150
        '
        'Adresse
        '
        Me.Adresse.AdditionalWidth = 0
        Me.Adresse.AllowDrop = True
        Me.Adresse.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Adresse.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Adresse.Font = New System.Drawing.Font("", 10.2!)
        Me.Adresse.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Adresse.Location = New System.Drawing.Point(10, 96)
        Me.Adresse.MaxLength = 30
        Me.Adresse.Name = "Adresse"
        Me.Adresse.Size = New System.Drawing.Size(300, 23)
        Me.Adresse.TabIndex = 2
        Me.Adresse.TabStop = True
        Me.Adresse.Text = Nothing
        Me.Adresse.TextDesc = ""
        Me.Adresse.TextUnit = ""
        Me.Adresse.TextValue = ""
        Me.Adresse.WidthDesc = 150
        Me.Adresse.WidthUnit = 0
        Me.Adresse.WidthValue = 150
        '
        'Country
        '
        Me.Country.AdditionalWidth = 0
        Me.Country.AllowDrop = True
        Me.Country.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Country.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Country.Font = New System.Drawing.Font("", 10.2!)
        Me.Country.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Country.Location = New System.Drawing.Point(10, 152)
        Me.Country.MaxLength = 30
        Me.Country.Name = "Country"
        Me.Country.Size = New System.Drawing.Size(300, 23)
        Me.Country.TabIndex = 4
        Me.Country.TabStop = True
        Me.Country.Text = Nothing
        Me.Country.TextDesc = ""
        Me.Country.TextUnit = ""
        Me.Country.TextValue = ""
        Me.Country.WidthDesc = 150
        Me.Country.WidthUnit = 0
        Me.Country.WidthValue = 150
        '
        'Ide1
        '
        Me.Ide1.AdditionalWidth = 0
        Me.Ide1.AllowDrop = True
        Me.Ide1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Ide1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Ide1.Font = New System.Drawing.Font("", 10.2!)
        Me.Ide1.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Ide1.Location = New System.Drawing.Point(333, 236)
        Me.Ide1.MaxLength = 30
        Me.Ide1.Name = "Ide1"
        Me.Ide1.Size = New System.Drawing.Size(300, 23)
        Me.Ide1.TabIndex = 13
        Me.Ide1.TabStop = True
        Me.Ide1.Text = Nothing
        Me.Ide1.TextDesc = ""
        Me.Ide1.TextUnit = ""
        Me.Ide1.TextValue = ""
        Me.Ide1.WidthDesc = 150
        Me.Ide1.WidthUnit = 0
        Me.Ide1.WidthValue = 150
        '
        'Ansprechpartner
        '
        Me.Ansprechpartner.AdditionalWidth = 0
        Me.Ansprechpartner.AllowDrop = True
        Me.Ansprechpartner.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Ansprechpartner.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Ansprechpartner.Font = New System.Drawing.Font("", 10.2!)
        Me.Ansprechpartner.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Ansprechpartner.Location = New System.Drawing.Point(10, 180)
        Me.Ansprechpartner.MaxLength = 40
        Me.Ansprechpartner.Name = "Ansprechpartner"
        Me.Ansprechpartner.Size = New System.Drawing.Size(300, 23)
        Me.Ansprechpartner.TabIndex = 5
        Me.Ansprechpartner.TabStop = True
        Me.Ansprechpartner.Text = Nothing
        Me.Ansprechpartner.TextDesc = ""
        Me.Ansprechpartner.TextUnit = ""
        Me.Ansprechpartner.TextValue = ""
        Me.Ansprechpartner.WidthDesc = 150
        Me.Ansprechpartner.WidthUnit = 0
        Me.Ansprechpartner.WidthValue = 150
        '
        'Berater
        '
        Me.Berater.AdditionalWidth = 0
        Me.Berater.AllowDrop = True
        Me.Berater.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Berater.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Berater.Font = New System.Drawing.Font("", 10.2!)
        Me.Berater.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Berater.Location = New System.Drawing.Point(10, 264)
        Me.Berater.MaxLength = 30
        Me.Berater.Name = "Berater"
        Me.Berater.Size = New System.Drawing.Size(300, 23)
        Me.Berater.TabIndex = 14
        Me.Berater.TabStop = True
        Me.Berater.Text = Nothing
        Me.Berater.TextDesc = ""
        Me.Berater.TextUnit = ""
        Me.Berater.TextValue = ""
        Me.Berater.WidthDesc = 150
        Me.Berater.WidthUnit = 0
        Me.Berater.WidthValue = 150
        '
        'Vorname
        '
        Me.Vorname.AdditionalWidth = 0
        Me.Vorname.AllowDrop = True
        Me.Vorname.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Vorname.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Vorname.Font = New System.Drawing.Font("", 10.2!)
        Me.Vorname.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Vorname.Location = New System.Drawing.Point(332, 233)
        Me.Vorname.MaxLength = 30
        Me.Vorname.Name = "Vorname"
        Me.Vorname.Size = New System.Drawing.Size(300, 23)
        Me.Vorname.TabIndex = 15
        Me.Vorname.TabStop = True
        Me.Vorname.Text = Nothing
        Me.Vorname.TextDesc = ""
        Me.Vorname.TextUnit = ""
        Me.Vorname.TextValue = ""
        Me.Vorname.WidthDesc = 150
        Me.Vorname.WidthUnit = 0
        Me.Vorname.WidthValue = 150
        '
        'Anrede2
        '
        Me.Anrede2.AdditionalWidth = 0
        Me.Anrede2.AllowDrop = True
        Me.Anrede2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Anrede2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Anrede2.Font = New System.Drawing.Font("", 10.2!)
        Me.Anrede2.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Anrede2.Location = New System.Drawing.Point(333, 260)
        Me.Anrede2.MaxLength = 30
        Me.Anrede2.Name = "Anrede2"
        Me.Anrede2.Size = New System.Drawing.Size(300, 23)
        Me.Anrede2.TabIndex = 17
        Me.Anrede2.TabStop = True
        Me.Anrede2.Text = Nothing
        Me.Anrede2.TextDesc = ""
        Me.Anrede2.TextUnit = ""
        Me.Anrede2.TextValue = ""
        Me.Anrede2.WidthDesc = 150
        Me.Anrede2.WidthUnit = 0
        Me.Anrede2.WidthValue = 150
        '
        'BetriebsertuechtigungsDatum
        '
        Me.BetriebsertuechtigungsDatum.AdditionalWidth = 0
        Me.BetriebsertuechtigungsDatum.AllowDrop = True
        Me.BetriebsertuechtigungsDatum.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.BetriebsertuechtigungsDatum.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.BetriebsertuechtigungsDatum.Font = New System.Drawing.Font("", 10.2!)
        Me.BetriebsertuechtigungsDatum.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BetriebsertuechtigungsDatum.Location = New System.Drawing.Point(333, 288)
        Me.BetriebsertuechtigungsDatum.MaxLength = 30
        Me.BetriebsertuechtigungsDatum.Name = "BetriebsertuechtigungsDatum"
        Me.BetriebsertuechtigungsDatum.Size = New System.Drawing.Size(300, 23)
        Me.BetriebsertuechtigungsDatum.TabIndex = 19
        Me.BetriebsertuechtigungsDatum.TabStop = True
        Me.BetriebsertuechtigungsDatum.Text = Nothing
        Me.BetriebsertuechtigungsDatum.TextDesc = ""
        Me.BetriebsertuechtigungsDatum.TextUnit = ""
        Me.BetriebsertuechtigungsDatum.TextValue = ""
        Me.BetriebsertuechtigungsDatum.WidthDesc = 150
        Me.BetriebsertuechtigungsDatum.WidthUnit = 0
        Me.BetriebsertuechtigungsDatum.WidthValue = 150
        '
        'Logo_Pfad
        '
        Me.Logo_Pfad.AdditionalWidth = 0
        Me.Logo_Pfad.AllowDrop = True
        Me.Logo_Pfad.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Logo_Pfad.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Logo_Pfad.Font = New System.Drawing.Font("", 10.2!)
        Me.Logo_Pfad.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Logo_Pfad.Location = New System.Drawing.Point(10, 317)
        Me.Logo_Pfad.MaxLength = 30
        Me.Logo_Pfad.Name = "Logo_Pfad"
        Me.Logo_Pfad.Size = New System.Drawing.Size(300, 23)
        Me.Logo_Pfad.TabIndex = 20
        Me.Logo_Pfad.TabStop = True
        Me.Logo_Pfad.Text = Nothing
        Me.Logo_Pfad.TextDesc = ""
        Me.Logo_Pfad.TextUnit = ""
        Me.Logo_Pfad.TextValue = ""
        Me.Logo_Pfad.WidthDesc = 150
        Me.Logo_Pfad.WidthUnit = 0
        Me.Logo_Pfad.WidthValue = 150
        '
        'strAnrede
        '
        Me.strAnrede.AdditionalWidth = 0
        Me.strAnrede.AllowDrop = True
        Me.strAnrede.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.strAnrede.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.strAnrede.Font = New System.Drawing.Font("", 10.2!)
        Me.strAnrede.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.strAnrede.Location = New System.Drawing.Point(330, 40)
        Me.strAnrede.MaxLength = 30
        Me.strAnrede.Name = "strAnrede"
        Me.strAnrede.Size = New System.Drawing.Size(150, 23)
        Me.strAnrede.TabIndex = 6
        Me.strAnrede.TabStop = True
        Me.strAnrede.Text = Nothing
        Me.strAnrede.TextDesc = ""
        Me.strAnrede.TextUnit = ""
        Me.strAnrede.TextValue = ""
        Me.strAnrede.WidthDesc = 150
        Me.strAnrede.WidthUnit = 0
        Me.strAnrede.WidthValue = 0
        '
        'PicbAnwenderdaten
        '
        Me.PicbAnwenderdaten.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicbAnwenderdaten.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicbAnwenderdaten.Location = New System.Drawing.Point(482, 40)
        Me.PicbAnwenderdaten.Name = "PicbAnwenderdaten"
        Me.PicbAnwenderdaten.Size = New System.Drawing.Size(150, 127)
        Me.PicbAnwenderdaten.TabIndex = 55
        Me.PicbAnwenderdaten.TabStop = False
        '
        'Diverses
        '
        Me.Diverses.AdditionalWidth = 0
        Me.Diverses.AllowDrop = True
        Me.Diverses.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Diverses.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Diverses.Font = New System.Drawing.Font("", 10.2!)
        Me.Diverses.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Diverses.Location = New System.Drawing.Point(10, 288)
        Me.Diverses.MaxLength = 30
        Me.Diverses.Name = "Diverses"
        Me.Diverses.Size = New System.Drawing.Size(300, 23)
        Me.Diverses.TabIndex = 18
        Me.Diverses.TabStop = True
        Me.Diverses.Text = Nothing
        Me.Diverses.TextDesc = ""
        Me.Diverses.TextUnit = ""
        Me.Diverses.TextValue = ""
        Me.Diverses.WidthDesc = 150
        Me.Diverses.WidthUnit = 0
        Me.Diverses.WidthValue = 150
        '
        'btn_DataTransfer_LoadTemplate
        '
        Me.btn_DataTransfer_LoadTemplate.AllowDrop = True
        Me.btn_DataTransfer_LoadTemplate.BackColor = System.Drawing.Color.FromArgb(204, 204, 204)
        Me.btn_DataTransfer_LoadTemplate.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.btn_DataTransfer_LoadTemplate.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_DataTransfer_LoadTemplate.Enabled = False
        Me.btn_DataTransfer_LoadTemplate.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.btn_DataTransfer_LoadTemplate.Location = New System.Drawing.Point(333, 69)
        Me.btn_DataTransfer_LoadTemplate.Name = "btn_DataTransfer_LoadTemplate"
        Me.btn_DataTransfer_LoadTemplate.PictureDisabled = Nothing
        Me.btn_DataTransfer_LoadTemplate.PictureHover = Nothing
        Me.btn_DataTransfer_LoadTemplate.PicturePressed = Nothing
        Me.btn_DataTransfer_LoadTemplate.Size = New System.Drawing.Size(105, 23)
        Me.btn_DataTransfer_LoadTemplate.TabIndex = 7
        Me.btn_DataTransfer_LoadTemplate.Text = ""
        '
        'Firma2
        '
        Me.Firma2.AdditionalWidth = 0
        Me.Firma2.AllowDrop = True
        Me.Firma2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Firma2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Firma2.Font = New System.Drawing.Font("", 10.2!)
        Me.Firma2.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Firma2.Location = New System.Drawing.Point(10, 69)
        Me.Firma2.MaxLength = 30
        Me.Firma2.Name = "Firma2"
        Me.Firma2.Size = New System.Drawing.Size(300, 23)
        Me.Firma2.TabIndex = 1
        Me.Firma2.TabStop = True
        Me.Firma2.Text = Nothing
        Me.Firma2.TextDesc = ""
        Me.Firma2.TextUnit = ""
        Me.Firma2.TextValue = ""
        Me.Firma2.WidthDesc = 150
        Me.Firma2.WidthUnit = 0
        Me.Firma2.WidthValue = 150
        '
        'btn_DataTransfer_BackupTemplate
        '
        Me.btn_DataTransfer_BackupTemplate.AllowDrop = True
        Me.btn_DataTransfer_BackupTemplate.BackColor = System.Drawing.Color.FromArgb(204, 204, 204)
        Me.btn_DataTransfer_BackupTemplate.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.btn_DataTransfer_BackupTemplate.Cursor = System.Windows.Forms.Cursors.Default
        Me.btn_DataTransfer_BackupTemplate.Enabled = False
        Me.btn_DataTransfer_BackupTemplate.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.btn_DataTransfer_BackupTemplate.Location = New System.Drawing.Point(333, 98)
        Me.btn_DataTransfer_BackupTemplate.Name = "btn_DataTransfer_BackupTemplate"
        Me.btn_DataTransfer_BackupTemplate.PictureDisabled = Nothing
        Me.btn_DataTransfer_BackupTemplate.PictureHover = Nothing
        Me.btn_DataTransfer_BackupTemplate.PicturePressed = Nothing
        Me.btn_DataTransfer_BackupTemplate.Size = New System.Drawing.Size(105, 23)
        Me.btn_DataTransfer_BackupTemplate.TabIndex = 8
        Me.btn_DataTransfer_BackupTemplate.Text = ""
        '
        'GBAnwenderdaten
        '
        Me.GBAnwenderdaten.BackColor = System.Drawing.Color.FromArgb(245, 245, 245)
        Me.GBAnwenderdaten.Controls.Add(Me.ad06)
        Me.GBAnwenderdaten.Controls.Add(Me.ad05)
        Me.GBAnwenderdaten.Controls.Add(Me.ad04)
        Me.GBAnwenderdaten.Controls.Add(Me.ad03)
        Me.GBAnwenderdaten.Controls.Add(Me.ad02)
        Me.GBAnwenderdaten.Controls.Add(Me.ad01)
        Me.GBAnwenderdaten.Controls.Add(Me.Sonstiges)
        Me.GBAnwenderdaten.Controls.Add(Me.Anrede2)
        Me.GBAnwenderdaten.Controls.Add(Me.BetriebsertuechtigungsDatum)
        Me.GBAnwenderdaten.Controls.Add(Me.Logo_Pfad)
        Me.GBAnwenderdaten.Controls.Add(Me.Vorname)
        Me.GBAnwenderdaten.Controls.Add(Me.Nachname)
        Me.GBAnwenderdaten.Controls.Add(Me.Diverses)
        Me.GBAnwenderdaten.Controls.Add(Me.Bemerkung)
        Me.GBAnwenderdaten.Controls.Add(Me.XmodLieferant)
        Me.GBAnwenderdaten.Controls.Add(Me.Anrede)
        Me.GBAnwenderdaten.Controls.Add(Me.Panel1)
        Me.GBAnwenderdaten.BackgroundInWhite = True
        Me.GBAnwenderdaten.Location = New System.Drawing.Point(0, 32)
        Me.GBAnwenderdaten.Margin = New System.Windows.Forms.Padding(0)
        Me.GBAnwenderdaten.Name = "GBAnwenderdaten"
        Me.GBAnwenderdaten.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.GBAnwenderdaten.Size = New System.Drawing.Size(673, 487)
        Me.GBAnwenderdaten.TabIndex = 56
        Me.GBAnwenderdaten.Text = Nothing
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.RadioButtonLanguage1)
        Me.Panel1.Controls.Add(Me.RadioButtonLanguage2)
        Me.Panel1.Controls.Add(Me.RadioButtonLanguage3)
        Me.Panel1.Controls.Add(Me.lblLogoGröße)
        Me.Panel1.Location = New System.Drawing.Point(7, 465)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(374, 28)
        Me.Panel1.TabIndex = 28
        Me.Panel1.Visible = False
        '
        'RadioButtonLanguage1
        '
        Me.RadioButtonLanguage1.AutoSize = True
        Me.RadioButtonLanguage1.Font = New System.Drawing.Font("", 10.2!)
        Me.RadioButtonLanguage1.ForeColor = System.Drawing.Color.Black
        Me.RadioButtonLanguage1.Location = New System.Drawing.Point(237, 4)
        Me.RadioButtonLanguage1.Name = "RadioButtonLanguage1"
        Me.RadioButtonLanguage1.Size = New System.Drawing.Size(69, 21)
        Me.RadioButtonLanguage1.TabIndex = 26
        Me.RadioButtonLanguage1.TabStop = True
        Me.RadioButtonLanguage1.Tag = ""
        Me.RadioButtonLanguage1.Text = ""
        Me.RadioButtonLanguage1.UseVisualStyleBackColor = True
        '
        'RadioButtonLanguage2
        '
        Me.RadioButtonLanguage2.AutoSize = True
        Me.RadioButtonLanguage2.Font = New System.Drawing.Font("", 10.2!)
        Me.RadioButtonLanguage2.ForeColor = System.Drawing.Color.Black
        Me.RadioButtonLanguage2.Location = New System.Drawing.Point(293, 4)
        Me.RadioButtonLanguage2.Name = "RadioButtonLanguage2"
        Me.RadioButtonLanguage2.Size = New System.Drawing.Size(70, 21)
        Me.RadioButtonLanguage2.TabIndex = 27
        Me.RadioButtonLanguage2.TabStop = True
        Me.RadioButtonLanguage2.Tag = ""
        Me.RadioButtonLanguage2.Text = ""
        Me.RadioButtonLanguage2.UseVisualStyleBackColor = True
        '
        'RadioButtonLanguage3
        '
        Me.RadioButtonLanguage3.AutoSize = True
        Me.RadioButtonLanguage3.Font = New System.Drawing.Font("", 10.2!)
        Me.RadioButtonLanguage3.ForeColor = System.Drawing.Color.Black
        Me.RadioButtonLanguage3.Location = New System.Drawing.Point(176, 4)
        Me.RadioButtonLanguage3.Name = "RadioButtonLanguage3"
        Me.RadioButtonLanguage3.Size = New System.Drawing.Size(14, 13)
        Me.RadioButtonLanguage3.TabIndex = 25
        Me.RadioButtonLanguage3.TabStop = True
        Me.RadioButtonLanguage3.Text = Nothing
        Me.RadioButtonLanguage3.UseVisualStyleBackColor = True
        '
        'lblLogoGröße
        '
        Me.lblLogoGröße.BackColor = System.Drawing.Color.Transparent
        Me.lblLogoGröße.Font = New System.Drawing.Font("", 10.2!)
        Me.lblLogoGröße.ForeColor = System.Drawing.Color.Black
        Me.lblLogoGröße.ForeColor = System.Drawing.Color.Black
        Me.lblLogoGröße.Location = New System.Drawing.Point(3, 2)
        Me.lblLogoGröße.Name = "lblLogoGröße"
        Me.lblLogoGröße.Size = New System.Drawing.Size(172, 23)
        Me.lblLogoGröße.TabIndex = 24
        Me.lblLogoGröße.Tag = ""
        Me.lblLogoGröße.Text = ""
        Me.lblLogoGröße.UseCompatibleTextRendering = True
        Me.lblLogoGröße.AutoSize = True
        '
        'Anrede
        '
        Me.Anrede.BackColor = System.Drawing.Color.Transparent
        Me.Anrede.Font = New System.Drawing.Font("", 10.2!)
        Me.Anrede.ForeColor = System.Drawing.Color.Black
        Me.Anrede.ForeColor = System.Drawing.Color.Black
        Me.Anrede.Location = New System.Drawing.Point(333, 346)
        Me.Anrede.Name = "Anrede"
        Me.Anrede.Size = New System.Drawing.Size(0, 20)
        Me.Anrede.TabIndex = 23
        Me.Anrede.Text = Nothing
        Me.Anrede.UseCompatibleTextRendering = True
        Me.Anrede.Visible = False
        '
        'XmodLieferant
        '
        Me.XmodLieferant.BackColor = System.Drawing.Color.FromArgb(249, 178, 0)
        Me.XmodLieferant.BackColor = System.Drawing.Color.FromArgb(249, 178, 0)
        Me.XmodLieferant.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.XmodLieferant.Font = New System.Drawing.Font("", 10.1!)
        Me.XmodLieferant.ForeColor = System.Drawing.Color.Black
        Me.XmodLieferant.ForeColor = System.Drawing.Color.Black
        Me.XmodLieferant.FormattingEnabled = True
        Me.XmodLieferant.Location = New System.Drawing.Point(482, 456)
        Me.XmodLieferant.Name = "XmodLieferant"
        Me.XmodLieferant.Size = New System.Drawing.Size(150, 23)
        Me.XmodLieferant.TabIndex = 22
        Me.XmodLieferant.Visible = False
        '
        'Bemerkung
        '
        Me.Bemerkung.AdditionalWidth = 0
        Me.Bemerkung.AllowDrop = True
        Me.Bemerkung.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Bemerkung.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Bemerkung.Font = New System.Drawing.Font("", 10.2!)
        Me.Bemerkung.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Bemerkung.Location = New System.Drawing.Point(333, 317)
        Me.Bemerkung.MaxLength = 30
        Me.Bemerkung.Name = "Bemerkung"
        Me.Bemerkung.Size = New System.Drawing.Size(300, 23)
        Me.Bemerkung.TabIndex = 21
        Me.Bemerkung.TabStop = True
        Me.Bemerkung.Text = Nothing
        Me.Bemerkung.TextDesc = ""
        Me.Bemerkung.TextUnit = ""
        Me.Bemerkung.TextValue = ""
        Me.Bemerkung.WidthDesc = 150
        Me.Bemerkung.WidthUnit = 0
        Me.Bemerkung.WidthValue = 150
        '
        'Nachname
        '
        Me.Nachname.AdditionalWidth = 0
        Me.Nachname.AllowDrop = True
        Me.Nachname.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Nachname.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Nachname.Font = New System.Drawing.Font("", 10.2!)
        Me.Nachname.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Nachname.Location = New System.Drawing.Point(10, 260)
        Me.Nachname.MaxLength = 30
        Me.Nachname.Name = "Nachname"
        Me.Nachname.Size = New System.Drawing.Size(300, 23)
        Me.Nachname.TabIndex = 16
        Me.Nachname.TabStop = True
        Me.Nachname.Text = Nothing
        Me.Nachname.TextDesc = ""
        Me.Nachname.TextUnit = ""
        Me.Nachname.TextValue = ""
        Me.Nachname.WidthDesc = 150
        Me.Nachname.WidthUnit = 0
        Me.Nachname.WidthValue = 150
        '
        'Sonstiges
        '
        Me.Sonstiges.AdditionalWidth = 0
        Me.Sonstiges.AllowDrop = True
        Me.Sonstiges.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.Sonstiges.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.Sonstiges.Font = New System.Drawing.Font("", 10.2!)
        Me.Sonstiges.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.Sonstiges.Location = New System.Drawing.Point(10, 346)
        Me.Sonstiges.MaxLength = 30
        Me.Sonstiges.Name = "Sonstiges"
        Me.Sonstiges.Size = New System.Drawing.Size(300, 23)
        Me.Sonstiges.TabIndex = 29
        Me.Sonstiges.TabStop = True
        Me.Sonstiges.Text = Nothing
        Me.Sonstiges.TextDesc = ""
        Me.Sonstiges.TextUnit = ""
        Me.Sonstiges.TextValue = ""
        Me.Sonstiges.WidthDesc = 150
        Me.Sonstiges.WidthUnit = 0
        Me.Sonstiges.WidthValue = 150
        '
        'ad01
        '
        Me.ad01.AdditionalWidth = 0
        Me.ad01.AdjustedHeight = 23
        Me.ad01.AllowDrop = True
        Me.ad01.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ad01.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ad01.Font = New System.Drawing.Font("", 10.2!)
        Me.ad01.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.ad01.Location = New System.Drawing.Point(10, 375)
        Me.ad01.MaxLength = 30
        Me.ad01.Name = "ad01"
        Me.ad01.NextControlOnEnter = True
        Me.ad01.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.ad01.Size = New System.Drawing.Size(320, 23)
        Me.ad01.TabIndex = 30
        Me.ad01.Text = Nothing
        Me.ad01.KeyUnique = ""
        Me.ad01.KeyValue = ""
        Me.ad01.Language = ""
        Me.ad01.Mask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ad01.WidthDesc = 150
        Me.ad01.WidthUnit = 20
        Me.ad01.WidthValue = 150
        '
        'ad02
        '
        Me.ad02.AdditionalWidth = 0
        Me.ad02.AdjustedHeight = 23
        Me.ad02.AllowDrop = True
        Me.ad02.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ad02.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ad02.Font = New System.Drawing.Font("", 10.2!)
        Me.ad02.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.ad02.Location = New System.Drawing.Point(10, 404)
        Me.ad02.MaxLength = 30
        Me.ad02.Name = "ad02"
        Me.ad02.NextControlOnEnter = True
        Me.ad02.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.ad02.Size = New System.Drawing.Size(320, 23)
        Me.ad02.TabIndex = 31
        Me.ad02.Text = Nothing
        Me.ad02.KeyUnique = ""
        Me.ad02.KeyValue = ""
        Me.ad02.Language = ""
        Me.ad02.Mask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ad02.WidthDesc = 150
        Me.ad02.WidthUnit = 20
        Me.ad02.WidthValue = 150
        '
        'ad03
        '
        Me.ad03.AdditionalWidth = 0
        Me.ad03.AdjustedHeight = 23
        Me.ad03.AllowDrop = True
        Me.ad03.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ad03.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ad03.Font = New System.Drawing.Font("", 10.2!)
        Me.ad03.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.ad03.Location = New System.Drawing.Point(10, 433)
        Me.ad03.MaxLength = 30
        Me.ad03.Name = "ad03"
        Me.ad03.NextControlOnEnter = True
        Me.ad03.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.ad03.Size = New System.Drawing.Size(320, 23)
        Me.ad03.TabIndex = 32
        Me.ad03.Text = Nothing
        Me.ad03.KeyUnique = ""
        Me.ad03.KeyValue = ""
        Me.ad03.Language = ""
        Me.ad03.Mask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ad03.WidthDesc = 150
        Me.ad03.WidthUnit = 20
        Me.ad03.WidthValue = 150
        '
        'ad04
        '
        Me.ad04.AdditionalWidth = 0
        Me.ad04.AdjustedHeight = 23
        Me.ad04.AllowDrop = True
        Me.ad04.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ad04.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ad04.Font = New System.Drawing.Font("", 10.2!)
        Me.ad04.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.ad04.Location = New System.Drawing.Point(333, 375)
        Me.ad04.MaxLength = 30
        Me.ad04.Name = "ad04"
        Me.ad04.NextControlOnEnter = True
        Me.ad04.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.ad04.Size = New System.Drawing.Size(320, 23)
        Me.ad04.TabIndex = 33
        Me.ad04.Text = Nothing
        Me.ad04.KeyUnique = ""
        Me.ad04.KeyValue = ""
        Me.ad04.Language = ""
        Me.ad04.Mask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ad04.WidthDesc = 150
        Me.ad04.WidthUnit = 20
        Me.ad04.WidthValue = 150
        '
        'ad05
        '
        Me.ad05.AdditionalWidth = 0
        Me.ad05.AdjustedHeight = 23
        Me.ad05.AllowDrop = True
        Me.ad05.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ad05.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ad05.Font = New System.Drawing.Font("", 10.2!)
        Me.ad05.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.ad05.Location = New System.Drawing.Point(333, 404)
        Me.ad05.MaxLength = 30
        Me.ad05.Name = "ad05"
        Me.ad05.NextControlOnEnter = True
        Me.ad05.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.ad05.Size = New System.Drawing.Size(320, 23)
        Me.ad05.TabIndex = 34
        Me.ad05.Text = Nothing
        Me.ad05.KeyUnique = ""
        Me.ad05.KeyValue = ""
        Me.ad05.Language = ""
        Me.ad05.Mask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ad05.WidthDesc = 150
        Me.ad05.WidthUnit = 20
        Me.ad05.WidthValue = 150
        '
        'Oekologie
        '
        Me.Oekologie.AutoSize = True
        Me.Oekologie.BackColor = System.Drawing.Color.Transparent
        Me.Oekologie.Font = New System.Drawing.Font("", 10.2!)
        Me.Oekologie.ForeColor = System.Drawing.Color.Black
        Me.Oekologie.ForeColor = System.Drawing.Color.Black
        Me.Oekologie.Location = New System.Drawing.Point(333, 486)
        Me.Oekologie.Name = "Oekologie"
        Me.Oekologie.Size = New System.Drawing.Size(114, 22)
        Me.Oekologie.TabIndex = 23
        Me.Oekologie.Tag = ""
        Me.Oekologie.Text = ""
        Me.Oekologie.UseCompatibleTextRendering = True
        Me.Oekologie.Visible = False
        '
        'cboOekologie
        '
        Me.cboOekologie.BackColor = System.Drawing.Color.FromArgb(249, 178, 0)
        Me.cboOekologie.BackColor = System.Drawing.Color.FromArgb(249, 178, 0)
        Me.cboOekologie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOekologie.Font = New System.Drawing.Font("", 10.1!)
        Me.cboOekologie.ForeColor = System.Drawing.Color.Black
        Me.cboOekologie.ForeColor = System.Drawing.Color.Black
        Me.cboOekologie.FormattingEnabled = True
        Me.cboOekologie.Location = New System.Drawing.Point(482, 486)
        Me.cboOekologie.Name = "cboOekologie"
        Me.cboOekologie.Size = New System.Drawing.Size(150, 23)
        Me.cboOekologie.TabIndex = 22
        Me.cboOekologie.Visible = False
        '
        'ad06
        '
        Me.ad06.AdditionalWidth = 0
        Me.ad06.AdjustedHeight = 23
        Me.ad06.AllowDrop = True
        Me.ad06.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.ad06.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.ad06.Font = New System.Drawing.Font("", 10.2!)
        Me.ad06.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.ad06.Location = New System.Drawing.Point(333, 433)
        Me.ad06.MaxLength = 30
        Me.ad06.Name = "ad06"
        Me.ad06.NextControlOnEnter = True
        Me.ad06.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.ad06.Size = New System.Drawing.Size(320, 23)
        Me.ad06.TabIndex = 35
        Me.ad06.Text = Nothing
        Me.ad06.KeyUnique = ""
        Me.ad06.KeyValue = ""
        Me.ad06.Language = ""
        Me.ad06.Mask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.ad06.WidthDesc = 150
        Me.ad06.WidthUnit = 20
        Me.ad06.WidthValue = 150
        '
        'FrmAnwenderdaten
        '
        Me.ClientSize = New System.Drawing.Size(663, 555)
        Me.Controls.Add(Me.btn_DataTransfer_BackupTemplate)
        Me.Controls.Add(Me.Firma2)
        Me.Controls.Add(Me.btn_DataTransfer_LoadTemplate)
        Me.Controls.Add(Me.PicbAnwenderdaten)
        Me.Controls.Add(Me.strAnrede)
        Me.Controls.Add(Me.Berater)
        Me.Controls.Add(Me.Ansprechpartner)
        Me.Controls.Add(Me.Ide1)
        Me.Controls.Add(Me.Country)
        Me.Controls.Add(Me.Adresse)
        Me.Controls.Add(Me.PLZOrt)
        Me.Controls.Add(Me.Firma)
        Me.Controls.Add(Me.Handy)
        Me.Controls.Add(Me.Telefon)
        Me.Controls.Add(Me.E_Mail)
        Me.Controls.Add(Me.Telefax)
        Me.Controls.Add(Me.Oekologie)
        Me.Controls.Add(Me.cboOekologie)
        Me.Controls.Add(Me.GBAnwenderdaten)
        Me.Name = "FrmAnwenderdaten"
        Me.ShowInTaskbar = True
        Me.Controls.SetChildIndex(Me.GBAnwenderdaten, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.cboOekologie, 0)
        Me.Controls.SetChildIndex(Me.Oekologie, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.Telefax, 0)
        Me.Controls.SetChildIndex(Me.E_Mail, 0)
        Me.Controls.SetChildIndex(Me.Telefon, 0)
        Me.Controls.SetChildIndex(Me.Handy, 0)
        Me.Controls.SetChildIndex(Me.Firma, 0)
        Me.Controls.SetChildIndex(Me.PLZOrt, 0)
        Me.Controls.SetChildIndex(Me.Adresse, 0)
        Me.Controls.SetChildIndex(Me.Country, 0)
        Me.Controls.SetChildIndex(Me.Ide1, 0)
        Me.Controls.SetChildIndex(Me.Ansprechpartner, 0)
        Me.Controls.SetChildIndex(Me.Berater, 0)
        Me.Controls.SetChildIndex(Me.strAnrede, 0)
        Me.Controls.SetChildIndex(Me.PicbAnwenderdaten, 0)
        Me.Controls.SetChildIndex(Me.btn_DataTransfer_LoadTemplate, 0)
        Me.Controls.SetChildIndex(Me.Firma2, 0)
        Me.Controls.SetChildIndex(Me.btn_DataTransfer_BackupTemplate, 0)
        CType(Me.PicbAnwenderdaten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBAnwenderdaten.ResumeLayout(False)
        Me.GBAnwenderdaten.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Telefax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents E_Mail As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents Telefon As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents Handy As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents Firma As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents PLZOrt As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents Adresse As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents Country As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents Ide1 As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents Ansprechpartner As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents Berater As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents Vorname As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents Anrede2 As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents BetriebsertuechtigungsDatum As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents Logo_Pfad As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents strAnrede As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents PicbAnwenderdaten As Galnelio.Controls.PictureBox
    Friend WithEvents Diverses As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents btn_DataTransfer_LoadTemplate As Galnelio.Controls.ButtonLanguage
    Friend WithEvents Firma2 As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents btn_DataTransfer_BackupTemplate As Galnelio.Controls.ButtonLanguage
    Friend WithEvents GBAnwenderdaten As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents Panel1 As Galnelio.Controls.Panel
    Friend WithEvents RadioButtonLanguage1 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents RadioButtonLanguage2 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents RadioButtonLanguage3 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents lblLogoGröße As Galnelio.Controls.LabelLanguage
    Friend WithEvents Anrede As Galnelio.Controls.LabelLanguage
    Friend WithEvents XmodLieferant As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents Bemerkung As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents Nachname As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents Sonstiges As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents ad01 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents ad02 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents ad03 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents ad04 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents ad05 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents Oekologie As Galnelio.Controls.LabelLanguage
    Friend WithEvents cboOekologie As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ad06 As Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class
