<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserKundendaten
    Inherits Galnelio.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserKundendaten))
        Me.grpKundendaten = New Galnelio.Controls.GroupBoxLanguage()
        Me.labLand = New Galnelio.Controls.LabelLanguage()
        Me.comboLandISO = New System.Windows.Forms.ComboBox()
        Me.labTitel = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labAnrede = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labKundenNr = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labCountry = New Galnelio.Controls.TextboxDescValueUnit()
        Me.labCity = New Galnelio.Controls.TextboxDescValueUnit()
        Me.labStrasse = New Galnelio.Controls.TextboxDescValueUnit()
        Me.labName = New Galnelio.Controls.TextboxDescValueUnit()
        Me.labPLZ = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labVorName = New Galnelio.Controls.TextboxDescValueUnit()
        Me.labPhone = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labMobile = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labKundeEmail = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labFax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.buCopyToProjektDaten = New Galnelio.Controls.ButtonLanguage()
        Me.buDB = New Galnelio.Controls.ButtonLanguage()
        Me.buSave = New Galnelio.Controls.ButtonLanguage()
        Me.grpKundendaten.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpKundendaten
        '
        Me.grpKundendaten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpKundendaten.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.grpKundendaten.Controls.Add(Me.buCopyToProjektDaten)
        Me.grpKundendaten.Controls.Add(Me.labFax)
        Me.grpKundendaten.Controls.Add(Me.labKundeEmail)
        Me.grpKundendaten.Controls.Add(Me.labMobile)
        Me.grpKundendaten.Controls.Add(Me.labPhone)
        Me.grpKundendaten.Controls.Add(Me.labVorName)
        Me.grpKundendaten.Controls.Add(Me.labPLZ)
        Me.grpKundendaten.Controls.Add(Me.labName)
        Me.grpKundendaten.Controls.Add(Me.labStrasse)
        Me.grpKundendaten.Controls.Add(Me.labCity)
        Me.grpKundendaten.Controls.Add(Me.labKundenNr)
        Me.grpKundendaten.Controls.Add(Me.labAnrede)
        Me.grpKundendaten.Controls.Add(Me.labTitel)
        Me.grpKundendaten.Controls.Add(Me.comboLandISO)
        Me.grpKundendaten.Controls.Add(Me.labLand)
        Me.grpKundendaten.Controls.Add(Me.labCountry)
        Me.grpKundendaten.DrawFooter = False
        Me.grpKundendaten.Location = New System.Drawing.Point(0, 0)
        Me.grpKundendaten.Margin = New System.Windows.Forms.Padding(0)
        Me.grpKundendaten.Name = "grpKundendaten"
        Me.grpKundendaten.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpKundendaten.Size = New System.Drawing.Size(708, 295)
        Me.grpKundendaten.TabIndex = 0
        Me.grpKundendaten.Text = ""
        Me.grpKundendaten.TextKey = "2005"
        '
        'labLand
        '
        Me.labLand.BackColor = System.Drawing.Color.Transparent
        Me.labLand.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labLand.Location = New System.Drawing.Point(20, 177)
        Me.labLand.Name = "labLand"
        Me.labLand.Size = New System.Drawing.Size(100, 23)
        Me.labLand.TabIndex = 6
        Me.labLand.Text = "Land:"
        Me.labLand.TextKey = "1011"
        '
        'comboLandISO
        '
        Me.comboLandISO.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLandISO.DropDownWidth = 150
        Me.comboLandISO.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.comboLandISO.Location = New System.Drawing.Point(170, 175)
        Me.comboLandISO.Name = "comboLandISO"
        Me.comboLandISO.Size = New System.Drawing.Size(150, 23)
        Me.comboLandISO.Sorted = True
        Me.comboLandISO.TabIndex = 8
        '
        'labTitel
        '
        Me.labTitel.AbstandValue = 0
        Me.labTitel.AllgemeineHoehe = 23
        Me.labTitel.AllowDrop = True
        Me.labTitel.Location = New System.Drawing.Point(350, 59)
        Me.labTitel.MaxLength = 30
        Me.labTitel.NotEmpty = False
        Me.labTitel.Name = "labTitel"
        Me.labTitel.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labTitel.Size = New System.Drawing.Size(300, 23)
        Me.labTitel.TabIndex = 2
        Me.labTitel.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.labTitel.TextKey = Nothing
        Me.labTitel.TextKeyDescription = "1067"
        Me.labTitel.TextKeyValue = ""
        Me.labTitel.TextUnit = ""
        Me.labTitel.WidthDescription = 150
        Me.labTitel.WidthUnit = 0
        Me.labTitel.WidthValue = 150
        '
        'labAnrede
        '
        Me.labAnrede.AbstandValue = 0
        Me.labAnrede.AllgemeineHoehe = 23
        Me.labAnrede.AllowDrop = True
        Me.labAnrede.Location = New System.Drawing.Point(20, 59)
        Me.labAnrede.MaxLength = 30
        Me.labAnrede.Name = "labAnrede"
        Me.labAnrede.NotEmpty = False
        Me.labAnrede.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labAnrede.Size = New System.Drawing.Size(300, 23)
        Me.labAnrede.TabIndex = 1
        Me.labAnrede.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.labAnrede.TextKey = Nothing
        Me.labAnrede.TextKeyDescription = "1008"
        Me.labAnrede.TextKeyValue = ""
        Me.labAnrede.TextUnit = ""
        Me.labAnrede.WidthDescription = 150
        Me.labAnrede.WidthUnit = 0
        Me.labAnrede.WidthValue = 150
        '
        'labKundenNr
        '
        Me.labKundenNr.AbstandValue = 0
        Me.labKundenNr.AllgemeineHoehe = 23
        Me.labKundenNr.AllowDrop = True
        Me.labKundenNr.Location = New System.Drawing.Point(20, 30)
        Me.labKundenNr.MaxLength = 30
        Me.labKundenNr.NotEmpty = False
        Me.labKundenNr.Name = "labKundenNr"
        Me.labKundenNr.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labKundenNr.Size = New System.Drawing.Size(300, 23)
        Me.labKundenNr.TabIndex = 0
        Me.labKundenNr.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.labKundenNr.TextKey = Nothing
        Me.labKundenNr.TextKeyDescription = "1459"
        Me.labKundenNr.TextKeyValue = ""
        Me.labKundenNr.TextUnit = ""
        Me.labKundenNr.WidthDescription = 150
        Me.labKundenNr.WidthUnit = 0
        Me.labKundenNr.WidthValue = 150
        '
        'labCountry
        '
        Me.labCountry.AbstandValue = 0
        Me.labCountry.AllgemeineHoehe = 0
        Me.labCountry.AllowDrop = True
        Me.labCountry.Location = New System.Drawing.Point(20, 175)
        Me.labCountry.MaxLength = 30
        Me.labCountry.Name = "labCountry"
        Me.labCountry.Size = New System.Drawing.Size(300, 23)
        Me.labCountry.TabIndex = 8
        Me.labCountry.TabStop = True
        Me.labCountry.TextKey = Nothing
        Me.labCountry.TextKeyDescription = ""
        Me.labCountry.TextKeyValue = ""
        Me.labCountry.TextUnit = ""
        Me.labCountry.WidthDescription = 150
        Me.labCountry.WidthUnit = 0
        Me.labCountry.WidthValue = 150
        '
        'labCity
        '
        Me.labCity.AbstandValue = 0
        Me.labCity.AllgemeineHoehe = 0
        Me.labCity.AllowDrop = True
        Me.labCity.Location = New System.Drawing.Point(350, 146)
        Me.labCity.MaxLength = 30
        Me.labCity.Name = "labCity"
        Me.labCity.Size = New System.Drawing.Size(300, 23)
        Me.labCity.TabIndex = 7
        Me.labCity.TabStop = True
        Me.labCity.TextKey = Nothing
        Me.labCity.TextKeyDescription = ""
        Me.labCity.TextKeyValue = ""
        Me.labCity.TextUnit = ""
        Me.labCity.WidthDescription = 150
        Me.labCity.WidthUnit = 0
        Me.labCity.WidthValue = 150
        '
        'labStrasse
        '
        Me.labStrasse.AbstandValue = 0
        Me.labStrasse.AllgemeineHoehe = 0
        Me.labStrasse.AllowDrop = True
        Me.labStrasse.Location = New System.Drawing.Point(20, 117)
        Me.labStrasse.MaxLength = 30
        Me.labStrasse.Name = "labStrasse"
        Me.labStrasse.Size = New System.Drawing.Size(300, 23)
        Me.labStrasse.TabIndex = 5
        Me.labStrasse.TabStop = True
        Me.labStrasse.TextKey = Nothing
        Me.labStrasse.TextKeyDescription = "1011"
        Me.labStrasse.TextKeyValue = ""
        Me.labStrasse.TextUnit = ""
        Me.labStrasse.WidthDescription = 150
        Me.labStrasse.WidthUnit = 0
        Me.labStrasse.WidthValue = 150
        '
        'labName
        '
        Me.labName.AbstandValue = 0
        Me.labName.AllgemeineHoehe = 0
        Me.labName.AllowDrop = True
        Me.labName.Location = New System.Drawing.Point(20, 88)
        Me.labName.MaxLength = 30
        Me.labName.Name = "labName"
        Me.labName.Size = New System.Drawing.Size(300, 23)
        Me.labName.TabIndex = 3
        Me.labName.TabStop = True
        Me.labName.TextKey = Nothing
        Me.labName.TextKeyDescription = "1008"
        Me.labName.TextKeyValue = ""
        Me.labName.TextUnit = ""
        Me.labName.WidthDescription = 150
        Me.labName.WidthUnit = 0
        Me.labName.WidthValue = 150
        '
        'labPLZ
        '
        Me.labPLZ.AbstandValue = 0
        Me.labPLZ.AllgemeineHoehe = 23
        Me.labPLZ.AllowDrop = True
        Me.labPLZ.FreeTextAlignment = True
        Me.labPLZ.Location = New System.Drawing.Point(20, 146)
        Me.labPLZ.MaxLength = 10
        Me.labPLZ.Name = "labPLZ"
        Me.labPLZ.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labPLZ.NotEmpty = False
        Me.labPLZ.Size = New System.Drawing.Size(300, 23)
        Me.labPLZ.TabIndex = 6
        Me.labPLZ.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.labPLZ.TextKey = Nothing
        Me.labPLZ.TextKeyDescription = "1010"
        Me.labPLZ.TextKeyValue = ""
        Me.labPLZ.TextUnit = ""
        Me.labPLZ.ValueMaske = Galnelio.Globals.Enums.Maske.Postleitzahl
        Me.labPLZ.WidthDescription = 150
        Me.labPLZ.WidthUnit = 0
        Me.labPLZ.WidthValue = 150
        '
        'labVorName
        '
        Me.labVorName.AbstandValue = 0
        Me.labVorName.AllgemeineHoehe = 0
        Me.labVorName.AllowDrop = True
        Me.labVorName.Location = New System.Drawing.Point(350, 88)
        Me.labVorName.MaxLength = 30
        Me.labVorName.Name = "labVorName"
        Me.labVorName.Size = New System.Drawing.Size(300, 23)
        Me.labVorName.TabIndex = 4
        Me.labVorName.TabStop = True
        Me.labVorName.TextKey = Nothing
        Me.labVorName.TextKeyDescription = "1009"
        Me.labVorName.TextKeyValue = ""
        Me.labVorName.TextUnit = ""
        Me.labVorName.WidthDescription = 150
        Me.labVorName.WidthUnit = 0
        Me.labVorName.WidthValue = 150
        '
        'labPhone
        '
        Me.labPhone.AbstandValue = 0
        Me.labPhone.AllgemeineHoehe = 23
        Me.labPhone.AllowDrop = True
        Me.labPhone.Location = New System.Drawing.Point(20, 204)
        Me.labPhone.MaxLength = 30
        Me.labPhone.Name = "labPhone"
        Me.labPhone.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labPhone.Size = New System.Drawing.Size(300, 23)
        Me.labPhone.TabIndex = 9
        Me.labPhone.NotEmpty = False
        Me.labPhone.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.labPhone.TextKey = Nothing
        Me.labPhone.TextKeyDescription = "1012"
        Me.labPhone.TextKeyValue = ""
        Me.labPhone.TextUnit = ""
        Me.labPhone.ValueMaske = Galnelio.Globals.Enums.Maske.KommunikationsNummer
        Me.labPhone.WidthDescription = 150
        Me.labPhone.WidthUnit = 0
        Me.labPhone.WidthValue = 150
        '
        'labMobile
        '
        Me.labMobile.AbstandValue = 0
        Me.labMobile.AllgemeineHoehe = 23
        Me.labMobile.AllowDrop = True
        Me.labMobile.Location = New System.Drawing.Point(350, 204)
        Me.labMobile.MaxLength = 30
        Me.labMobile.Name = "labMobile"
        Me.labMobile.NotEmpty = False
        Me.labMobile.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labMobile.Size = New System.Drawing.Size(300, 23)
        Me.labMobile.TabIndex = 10
        Me.labMobile.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.labMobile.TextKey = Nothing
        Me.labMobile.TextKeyDescription = "1013"
        Me.labMobile.TextKeyValue = ""
        Me.labMobile.TextUnit = ""
        Me.labMobile.ValueMaske = Galnelio.Globals.Enums.Maske.KommunikationsNummer
        Me.labMobile.WidthDescription = 150
        Me.labMobile.WidthUnit = 0
        Me.labMobile.WidthValue = 150
        '
        'labKundeEmail
        '
        Me.labKundeEmail.AbstandValue = 0
        Me.labKundeEmail.AllgemeineHoehe = 23
        Me.labKundeEmail.AllowDrop = True
        Me.labKundeEmail.Location = New System.Drawing.Point(350, 233)
        Me.labKundeEmail.MaxLength = 75
        Me.labKundeEmail.NotEmpty = False
        Me.labKundeEmail.Name = "labKundeEmail"
        Me.labKundeEmail.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labKundeEmail.Size = New System.Drawing.Size(300, 23)
        Me.labKundeEmail.TabIndex = 12
        Me.labKundeEmail.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.labKundeEmail.TextKey = Nothing
        Me.labKundeEmail.TextKeyDescription = "1456"
        Me.labKundeEmail.TextKeyValue = ""
        Me.labKundeEmail.TextUnit = ""
        Me.labKundeEmail.ValueMaske = Galnelio.Globals.Enums.Maske.EmailAdresse
        Me.labKundeEmail.WidthDescription = 100
        Me.labKundeEmail.WidthUnit = 0
        Me.labKundeEmail.WidthValue = 200
        '
        'labFax
        '
        Me.labFax.AbstandValue = 0
        Me.labFax.AllgemeineHoehe = 23
        Me.labFax.AllowDrop = True
        Me.labFax.Location = New System.Drawing.Point(20, 233)
        Me.labFax.MaxLength = 30
        Me.labFax.NotEmpty = False
        Me.labFax.Name = "labFax"
        Me.labFax.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labFax.Size = New System.Drawing.Size(300, 23)
        Me.labFax.TabIndex = 11
        Me.labFax.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.labFax.TextKey = Nothing
        Me.labFax.TextKeyDescription = "1014"
        Me.labFax.TextKeyValue = ""
        Me.labFax.TextUnit = ""
        Me.labFax.ValueMaske = Galnelio.Globals.Enums.Maske.KommunikationsNummer
        Me.labFax.WidthDescription = 150
        Me.labFax.WidthUnit = 0
        Me.labFax.WidthValue = 150
        '
        'buCopyToProjektDaten
        '
        Me.buCopyToProjektDaten.AllowDrop = True
        Me.buCopyToProjektDaten.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.buCopyToProjektDaten.BackgroundImage = CType(resources.GetObject("buCopyToProjektDaten.BackgroundImage"), System.Drawing.Image)
        Me.buCopyToProjektDaten.Cursor = System.Windows.Forms.Cursors.Default
        Me.buCopyToProjektDaten.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.buCopyToProjektDaten.Location = New System.Drawing.Point(350, 30)
        Me.buCopyToProjektDaten.Margin = New System.Windows.Forms.Padding(3, 3, 6, 20)
        Me.buCopyToProjektDaten.Name = "buCopyToProjektDaten"
        Me.buCopyToProjektDaten.Size = New System.Drawing.Size(300, 23)
        Me.buCopyToProjektDaten.TabIndex = 13
        Me.buCopyToProjektDaten.TextKey = "1288"
        Me.buCopyToProjektDaten.ToolTipTextNummer = Nothing
        '
        'buDB
        '
        Me.buDB.AllowDrop = True
        Me.buDB.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buDB.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.buDB.BackgroundImage = CType(resources.GetObject("buDB.BackgroundImage"), System.Drawing.Image)
        Me.buDB.Cursor = System.Windows.Forms.Cursors.Default
        Me.buDB.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.buDB.Location = New System.Drawing.Point(545, 298)
        Me.buDB.Margin = New System.Windows.Forms.Padding(3, 3, 20, 20)
        Me.buDB.Name = "buDB"
        Me.buDB.Size = New System.Drawing.Size(105, 23)
        Me.buDB.TabIndex = 2
        Me.buDB.TextKey = "2008"
        Me.buDB.ToolTipTextNummer = Nothing
        '
        'buSave
        '
        Me.buSave.AllowDrop = True
        Me.buSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buSave.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.buSave.BackgroundImage = CType(resources.GetObject("buSave.BackgroundImage"), System.Drawing.Image)
        Me.buSave.Cursor = System.Windows.Forms.Cursors.Default
        Me.buSave.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.buSave.Location = New System.Drawing.Point(431, 298)
        Me.buSave.Margin = New System.Windows.Forms.Padding(3, 3, 6, 20)
        Me.buSave.Name = "buSave"
        Me.buSave.Size = New System.Drawing.Size(105, 23)
        Me.buSave.TabIndex = 1
        Me.buSave.TextKey = "2009"
        Me.buSave.ToolTipTextNummer = Nothing
        '
        'UserKundendaten
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.AutoScrollMargin = New System.Drawing.Size(0, 20)
        Me.Controls.Add(Me.buSave)
        Me.Controls.Add(Me.buDB)
        Me.Controls.Add(Me.grpKundendaten)
        Me.Name = "UserKundendaten"
        Me.Size = New System.Drawing.Size(708, 341)
        Me.TextKey = "UserKundendaten"
        Me.grpKundendaten.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpKundendaten As Galnelio.Controls.GroupBoxLanguage

    Friend WithEvents labCity As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labStrasse As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labName As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labPLZ As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labVorName As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labPhone As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labMobile As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labKundeEmail As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labFax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labCountry As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents buDB As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buSave As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labKundenNr As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labTitel As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labAnrede As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents buCopyToProjektDaten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents comboLandISO As System.Windows.Forms.ComboBox
    Friend WithEvents labLand As Galnelio.Controls.LabelLanguage

End Class
