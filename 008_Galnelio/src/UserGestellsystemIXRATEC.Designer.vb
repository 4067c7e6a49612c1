<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystemIXRATEC
    Inherits Galnelio.UserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()

        'Hinweis: Das Einrichten erfolgt mithilfe des Eigenschaften-Fensters im Windows Form-Designer.  Das Bearbeiten mit dem Code-Editor ist nicht möglich.
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystemIXRATEC))
        Me.LabelAuswahl = New Galnelio.Controls.LabelLanguage
        Me.LabelWert3 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.comboModulKlemmen = New Galnelio.Controls.ComboBox
        Me.LabelVariante = New Galnelio.Controls.LabelLanguage
        Me.comboDachhaken = New Galnelio.Controls.ComboBoxLanguage
        Me.ComboBoxAuswahl = New Galnelio.Controls.ComboBox
        Me.LabelSystem = New Galnelio.Controls.LabelLanguage
        Me.ComboBoxSystem = New Galnelio.Controls.ComboBoxLanguage
        Me.GroupBoxGestellsystem = New Galnelio.Controls.GroupBoxLanguage
        Me.PictureBoxGrafik3 = New Galnelio.Controls.PictureBox
        Me.PictureBoxGrafik2 = New Galnelio.Controls.PictureBox
        Me.PictureBoxGrafik1 = New Galnelio.Controls.PictureBox
        Me.LabelOption = New Galnelio.Controls.LabelLanguage
        Me.LabelAusfuehrung = New Galnelio.Controls.LabelLanguage
        Me.LabelBeschreibung = New Galnelio.Controls.LabelLanguage
        Me.PanelBild = New Galnelio.Controls.PanelWithPictureBox
        Me.PanelGrafik = New Galnelio.Controls.PanelWithPictureBox
        Me.TextboxEingabe = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage
        Me.ComboBoxOption = New Galnelio.Controls.ComboBox
        Me.LabelWert1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.LabelWert2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.GroupBoxGestellsystem.SuspendLayout()
        CType(Me.PictureBoxGrafik3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGrafik2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxGrafik1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelAuswahl
        '
        Me.LabelAuswahl.BackColor = System.Drawing.Color.Transparent
        Me.LabelAuswahl.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelAuswahl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelAuswahl.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelAuswahl.Location = New System.Drawing.Point(20, 199)
        Me.LabelAuswahl.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelAuswahl.Name = "LabelAuswahl"
        Me.LabelAuswahl.Size = New System.Drawing.Size(302, 23)
        Me.LabelAuswahl.TabIndex = 10
        Me.LabelAuswahl.Text = ""
        Me.LabelAuswahl.TextKey = ""
        '
        'LabelWert3
        '
        Me.LabelWert3.AutoAlign = True
        Me.LabelWert3.Location = New System.Drawing.Point(20, 327)
        Me.LabelWert3.Name = "LabelWert3"
        Me.LabelWert3.Size = New System.Drawing.Size(299, 23)
        Me.LabelWert3.TabIndex = 15
        Me.LabelWert3.Text = Nothing
        Me.LabelWert3.TextDescription = ""
        Me.LabelWert3.TextUnit = ""
        Me.LabelWert3.TextValue = ""
        Me.LabelWert3.Value = ""
        Me.LabelWert3.WidthDescription = 230
        Me.LabelWert3.WidthUnit = 35
        Me.LabelWert3.WidthValue = 30
        '
        'comboModulKlemmen
        '
        Me.comboModulKlemmen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboModulKlemmen.DropDownWidth = 200
        Me.comboModulKlemmen.Location = New System.Drawing.Point(20, 301)
        Me.comboModulKlemmen.Name = "comboModulKlemmen"
        Me.comboModulKlemmen.Size = New System.Drawing.Size(302, 21)
        Me.comboModulKlemmen.Sorted = True
        Me.comboModulKlemmen.TabIndex = 14
        '
        'LabelVariante
        '
        Me.LabelVariante.Location = New System.Drawing.Point(20, 125)
        Me.LabelVariante.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelVariante.Name = "LabelVariante"
        Me.LabelVariante.Size = New System.Drawing.Size(302, 23)
        Me.LabelVariante.TabIndex = 5
        Me.LabelVariante.Text = ""
        Me.LabelVariante.TextKey = ""
        '
        'comboDachhaken
        '
        Me.comboDachhaken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDachhaken.DropDownWidth = 200
        Me.comboDachhaken.Location = New System.Drawing.Point(20, 152)
        Me.comboDachhaken.Name = "comboDachhaken"
        Me.comboDachhaken.Size = New System.Drawing.Size(302, 21)
        Me.comboDachhaken.Sorted = True
        Me.comboDachhaken.TabIndex = 7
        '
        'ComboBoxAuswahl
        '
        Me.ComboBoxAuswahl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAuswahl.DropDownWidth = 200
        Me.ComboBoxAuswahl.Items.AddRange(New Object() {"", "", "", ""})
        Me.ComboBoxAuswahl.Location = New System.Drawing.Point(20, 226)
        Me.ComboBoxAuswahl.Name = "ComboBoxAuswahl"
        Me.ComboBoxAuswahl.Size = New System.Drawing.Size(302, 21)
        Me.ComboBoxAuswahl.Sorted = True
        Me.ComboBoxAuswahl.TabIndex = 11
        '
        'LabelSystem
        '
        Me.LabelSystem.Location = New System.Drawing.Point(20, 31)
        Me.LabelSystem.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelSystem.Name = "LabelSystem"
        Me.LabelSystem.Size = New System.Drawing.Size(302, 23)
        Me.LabelSystem.TabIndex = 0
        Me.LabelSystem.Text = ""
        Me.LabelSystem.TextKey = ""
        '
        'ComboBoxSystem
        '
        Me.ComboBoxSystem.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSystem.DropDownWidth = 200
        Me.ComboBoxSystem.Location = New System.Drawing.Point(20, 57)
        Me.ComboBoxSystem.Name = "ComboBoxSystem"
        Me.ComboBoxSystem.Size = New System.Drawing.Size(302, 21)
        Me.ComboBoxSystem.TabIndex = 1
        '
        'GroupBoxGestellsystem
        '
        Me.GroupBoxGestellsystem.Controls.Add(Me.LabelWert2)
        Me.GroupBoxGestellsystem.Controls.Add(Me.LabelWert1)
        Me.GroupBoxGestellsystem.Controls.Add(Me.LabelVariante)
        Me.GroupBoxGestellsystem.Controls.Add(Me.ComboBoxOption)
        Me.GroupBoxGestellsystem.Controls.Add(Me.TextboxEingabe)
        Me.GroupBoxGestellsystem.Controls.Add(Me.PanelGrafik)
        Me.GroupBoxGestellsystem.Controls.Add(Me.PanelBild)
        Me.GroupBoxGestellsystem.Controls.Add(Me.LabelWert3)
        Me.GroupBoxGestellsystem.Controls.Add(Me.comboDachhaken)
        Me.GroupBoxGestellsystem.Controls.Add(Me.LabelAuswahl)
        Me.GroupBoxGestellsystem.Controls.Add(Me.LabelBeschreibung)
        Me.GroupBoxGestellsystem.Controls.Add(Me.ComboBoxAuswahl)
        Me.GroupBoxGestellsystem.Controls.Add(Me.LabelSystem)
        Me.GroupBoxGestellsystem.Controls.Add(Me.ComboBoxSystem)
        Me.GroupBoxGestellsystem.Controls.Add(Me.LabelAusfuehrung)
        Me.GroupBoxGestellsystem.Controls.Add(Me.comboModulKlemmen)
        Me.GroupBoxGestellsystem.Controls.Add(Me.LabelOption)
        Me.GroupBoxGestellsystem.Controls.Add(Me.PictureBoxGrafik1)
        Me.GroupBoxGestellsystem.Controls.Add(Me.PictureBoxGrafik2)
        Me.GroupBoxGestellsystem.Controls.Add(Me.PictureBoxGrafik3)
        Me.GroupBoxGestellsystem.AutoSize = True
        Me.GroupBoxGestellsystem.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxGestellsystem.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBoxGestellsystem.Name = "GroupBoxGestellsystem"
        Me.GroupBoxGestellsystem.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.GroupBoxGestellsystem.Size = New System.Drawing.Size(653, 365)
        Me.GroupBoxGestellsystem.TabIndex = 0
        Me.GroupBoxGestellsystem.Text = "GroupBoxGestellsystem"
        Me.GroupBoxGestellsystem.TextKey = ""
        '
        'PictureBoxGrafik3
        '
        Me.PictureBoxGrafik3.Image = CType(resources.GetObject("PictureBoxGrafik3.Image"), System.Drawing.Image)
        Me.PictureBoxGrafik3.Location = New System.Drawing.Point(547, 253)
        Me.PictureBoxGrafik3.Name = "PictureBoxGrafik3"
        Me.PictureBoxGrafik3.Size = New System.Drawing.Size(90, 90)
        Me.PictureBoxGrafik3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxGrafik3.TabIndex = 79
        Me.PictureBoxGrafik3.TabStop = False
        '
        'PictureBoxGrafik2
        '
        Me.PictureBoxGrafik2.Image = CType(resources.GetObject("PictureBoxGrafik2.Image"), System.Drawing.Image)
        Me.PictureBoxGrafik2.Location = New System.Drawing.Point(442, 253)
        Me.PictureBoxGrafik2.Name = "PictureBoxGrafik2"
        Me.PictureBoxGrafik2.Size = New System.Drawing.Size(90, 90)
        Me.PictureBoxGrafik2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxGrafik2.TabIndex = 76
        Me.PictureBoxGrafik2.TabStop = False
        '
        'PictureBoxGrafik1
        '
        Me.PictureBoxGrafik1.Image = CType(resources.GetObject("PictureBoxGrafik1.Image"), System.Drawing.Image)
        Me.PictureBoxGrafik1.Location = New System.Drawing.Point(337, 253)
        Me.PictureBoxGrafik1.Name = "PictureBoxGrafik1"
        Me.PictureBoxGrafik1.Size = New System.Drawing.Size(90, 90)
        Me.PictureBoxGrafik1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.PictureBoxGrafik1.TabIndex = 75
        Me.PictureBoxGrafik1.TabStop = False
        '
        'LabelOption
        '
        Me.LabelOption.Location = New System.Drawing.Point(20, 131)
        Me.LabelOption.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelOption.Name = "LabelOption"
        Me.LabelOption.Size = New System.Drawing.Size(223, 23)
        Me.LabelOption.TabIndex = 71
        Me.LabelOption.Text = ""
        Me.LabelOption.TextKey = ""
        '
        'LabelAusfuehrung
        '
        Me.LabelAusfuehrung.Location = New System.Drawing.Point(20, 275)
        Me.LabelAusfuehrung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelAusfuehrung.Name = "LabelAusfuehrung"
        Me.LabelAusfuehrung.Size = New System.Drawing.Size(302, 23)
        Me.LabelAusfuehrung.TabIndex = 13
        Me.LabelAusfuehrung.Text = ""
        Me.LabelAusfuehrung.TextKey = ""
        '
        'LabelBeschreibung
        '
        Me.LabelBeschreibung.Location = New System.Drawing.Point(20, 89)
        Me.LabelBeschreibung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelBeschreibung.Name = "LabelBeschreibung"
        Me.LabelBeschreibung.Size = New System.Drawing.Size(302, 23)
        Me.LabelBeschreibung.TabIndex = 20
        Me.LabelBeschreibung.Text = ""
        Me.LabelBeschreibung.TextKey = ""
        '
        'PanelBild
        '
        Me.PanelBild.BackgroundImage = My.Resources.Resources.GestellsystemBild
        Me.PanelBild.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.PanelBild.Location = New System.Drawing.Point(500, 31)
        Me.PanelBild.Name = "PanelBild"
        Me.PanelBild.Size = New System.Drawing.Size(137, 54)
        Me.PanelBild.TabIndex = 24
        '
        'PanelGrafik
        '
        Me.PanelGrafik.BackgroundImage = My.Resources.Resources.GestellsystemGrafik
        Me.PanelGrafik.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.PanelGrafik.Location = New System.Drawing.Point(337, 89)
        Me.PanelGrafik.Name = "PanelGrafik"
        Me.PanelGrafik.Size = New System.Drawing.Size(300, 148)
        Me.PanelGrafik.TabIndex = 25
        '
        'TextboxEingabe
        '
        Me.TextboxEingabe.AbstandOben = 23
        Me.TextboxEingabe.AutoAlign = True
        Me.TextboxEingabe.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextboxEingabe.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextboxEingabe.Location = New System.Drawing.Point(20, 169)
        Me.TextboxEingabe.Name = "TextboxEingabe"
        Me.TextboxEingabe.NumericOnly = True
        Me.TextboxEingabe.PasswordChar = ChrW(0)
        Me.TextboxEingabe.Size = New System.Drawing.Size(299, 23)
        Me.TextboxEingabe.TabIndex = 70
        Me.TextboxEingabe.Text = ""
        Me.TextboxEingabe.TextDescription = ""
        Me.TextboxEingabe.TextToolTip = ""
        Me.TextboxEingabe.TextUnit = ""
        Me.TextboxEingabe.UnitEnumeration = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.TextboxEingabe.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.TextboxEingabe.ValueReadOnly = False
        Me.TextboxEingabe.WidthDescription = 219
        Me.TextboxEingabe.WidthUnit = 30
        Me.TextboxEingabe.WidthValue = 40
        '
        'ComboBoxOption
        '
        Me.ComboBoxOption.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBoxOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOption.Location = New System.Drawing.Point(249, 130)
        Me.ComboBoxOption.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.ComboBoxOption.Name = "ComboBoxOption"
        Me.ComboBoxOption.Size = New System.Drawing.Size(73, 21)
        Me.ComboBoxOption.TabIndex = 74
        '
        'LabelWert1
        '
        Me.LabelWert1.AutoAlign = True
        Me.LabelWert1.Location = New System.Drawing.Point(20, 174)
        Me.LabelWert1.Name = "LabelWert1"
        Me.LabelWert1.Size = New System.Drawing.Size(299, 23)
        Me.LabelWert1.TabIndex = 77
        Me.LabelWert1.Text = Nothing
        Me.LabelWert1.TextDescription = ""
        Me.LabelWert1.TextUnit = ""
        Me.LabelWert1.TextValue = ""
        Me.LabelWert1.Value = ""
        Me.LabelWert1.WidthDescription = 210
        Me.LabelWert1.WidthUnit = 35
        Me.LabelWert1.WidthValue = 50
        '
        'LabelWert2
        '
        Me.LabelWert2.AutoAlign = True
        Me.LabelWert2.Location = New System.Drawing.Point(20, 248)
        Me.LabelWert2.Name = "LabelWert2"
        Me.LabelWert2.Size = New System.Drawing.Size(299, 23)
        Me.LabelWert2.TabIndex = 78
        Me.LabelWert2.Text = Nothing
        Me.LabelWert2.TextDescription = ""
        Me.LabelWert2.TextUnit = ""
        Me.LabelWert2.TextValue = ""
        Me.LabelWert2.Value = ""
        Me.LabelWert2.WidthDescription = 210
        Me.LabelWert2.WidthUnit = 35
        Me.LabelWert2.WidthValue = 50
        '
        'UserGestellsystemIXRATEC
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.GroupBoxGestellsystem)
        Me.Name = "UserGestellsystemIXRATEC"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.Text = ""
        Me.GroupBoxGestellsystem.ResumeLayout(False)
        CType(Me.PictureBoxGrafik3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGrafik2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxGrafik1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelAuswahl As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelWert3 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents comboModulKlemmen As Galnelio.Controls.ComboBox
    Friend WithEvents LabelVariante As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBoxAuswahl As Galnelio.Controls.ComboBox
    Friend WithEvents LabelSystem As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBoxSystem As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents GroupBoxGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents PictureBoxGrafik3 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBoxGrafik2 As Galnelio.Controls.PictureBox
    Friend WithEvents PictureBoxGrafik1 As Galnelio.Controls.PictureBox
    Friend WithEvents LabelOption As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelAusfuehrung As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelBeschreibung As Galnelio.Controls.LabelLanguage
    Friend WithEvents PanelBild As Galnelio.Controls.PanelWithPictureBox
    Friend WithEvents PanelGrafik As Galnelio.Controls.PanelWithPictureBox
    Friend WithEvents TextboxEingabe As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents ComboBoxOption As Galnelio.Controls.ComboBox
    Friend WithEvents LabelWert1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents LabelWert2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage

End Class
