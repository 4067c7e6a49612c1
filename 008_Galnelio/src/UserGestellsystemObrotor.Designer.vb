<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class UserGestellsystemObrotor
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp

    Friend WithEvents gbKopf As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents pnlSeite1 As System.Windows.Forms.Panel
    Friend WithEvents chkErsthelfer As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents tbWert1 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbWert2 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents chkAufständerung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkNeigungswinkel As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkAbstaendeUnterkonstruktion As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents pnlSeite5 As System.Windows.Forms.Panel
    Friend WithEvents lblHinweis3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbAuswahl3 As Galnelio.Controls.ComboBox
    Friend WithEvents lblAuswahl3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents btnAktion As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lblAuswahl6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbAuswahl6 As Galnelio.Controls.ComboBox
    Friend WithEvents lblAuswahl5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbAuswahl5 As Galnelio.Controls.ComboBox
    Friend WithEvents lblAuswahl4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents cbAuswahl4 As Galnelio.Controls.ComboBox
    Friend WithEvents pnlSeite4 As System.Windows.Forms.Panel
    Friend WithEvents pbSkizze As System.Windows.Forms.PictureBox
    Friend WithEvents cbAuswahl7 As Galnelio.Controls.ComboBox
    Friend WithEvents lblAuswahl7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbWert4 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbWert3 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents cbAuswahl8 As Galnelio.Controls.ComboBox
    Friend WithEvents lblAuswahl8 As Galnelio.Controls.LabelLanguage
    Friend WithEvents pnlSeite3 As System.Windows.Forms.Panel
    Friend WithEvents pbLogo As System.Windows.Forms.PictureBox
    Friend WithEvents cbAuswahl9 As Galnelio.Controls.ComboBox
    Friend WithEvents lblAuswahl9 As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbWert7 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbWert5 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbWert8 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbWert6 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents pnlSeite2 As System.Windows.Forms.Panel
    Friend WithEvents lblHinweis2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbWert13 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbWert12 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbWert11 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbWert10 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents tbWert9 As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents rkRegisterkarten As Galnelio.Controls.Navigation.Registerkarten

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystemObrotor))
        Me.gbKopf = New Galnelio.Controls.GroupBoxLanguage()
        Me.pnlSeite1 = New System.Windows.Forms.Panel()
        Me.chkErsthelfer = New Galnelio.Controls.CheckBoxLanguage()
        Me.pbGestellsystem = New System.Windows.Forms.PictureBox()
        Me.comboGestellsystemTyp = New Galnelio.Controls.ComboBoxLanguage()
        Me.labGestellsystemTyp = New Galnelio.Controls.LabelLanguage()
        Me.labMoeglicheBelegung = New Galnelio.Controls.LabelLanguage()
        Me.tbWert1 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.tbWert2 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.chkAufständerung = New Galnelio.Controls.CheckBoxLanguage()
        Me.comboBautenschutz = New Galnelio.Controls.ComboBoxLanguage()
        Me.chkNeigungswinkel = New Galnelio.Controls.CheckBoxLanguage()
        Me.lblBautenschutz = New Galnelio.Controls.LabelLanguage()
        Me.chkAbstaendeUnterkonstruktion = New Galnelio.Controls.CheckBoxLanguage()
        Me.comboAufstaenderungswinkel = New Galnelio.Controls.ComboBox()
        Me.lblAufstaenderungsWinkel = New Galnelio.Controls.LabelLanguage()
        Me.pnlSeite5 = New System.Windows.Forms.Panel()
        Me.lblHinweis3 = New Galnelio.Controls.LabelLanguage()
        Me.cbAuswahl3 = New Galnelio.Controls.ComboBox()
        Me.lblAuswahl3 = New Galnelio.Controls.LabelLanguage()
        Me.btnAktion = New Galnelio.Controls.ButtonLanguage()
        Me.lblAuswahl6 = New Galnelio.Controls.LabelLanguage()
        Me.cbAuswahl6 = New Galnelio.Controls.ComboBox()
        Me.lblAuswahl5 = New Galnelio.Controls.LabelLanguage()
        Me.cbAuswahl5 = New Galnelio.Controls.ComboBox()
        Me.lblAuswahl4 = New Galnelio.Controls.LabelLanguage()
        Me.cbAuswahl4 = New Galnelio.Controls.ComboBox()
        Me.pnlSeite4 = New System.Windows.Forms.Panel()
        Me.pbSkizze = New System.Windows.Forms.PictureBox()
        Me.cbAuswahl7 = New Galnelio.Controls.ComboBox()
        Me.lblAuswahl7 = New Galnelio.Controls.LabelLanguage()
        Me.tbWert4 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.tbWert3 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.cbAuswahl8 = New Galnelio.Controls.ComboBox()
        Me.lblAuswahl8 = New Galnelio.Controls.LabelLanguage()
        Me.pnlSeite3 = New System.Windows.Forms.Panel()
        Me.pbLogo = New System.Windows.Forms.PictureBox()
        Me.cbAuswahl9 = New Galnelio.Controls.ComboBox()
        Me.lblAuswahl9 = New Galnelio.Controls.LabelLanguage()
        Me.tbWert7 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.tbWert5 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.tbWert8 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.tbWert6 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.pnlSeite2 = New System.Windows.Forms.Panel()
        Me.lblHinweis2 = New Galnelio.Controls.LabelLanguage()
        Me.tbWert13 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.tbWert12 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.tbWert11 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.tbWert10 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.tbWert9 = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.rkRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten()
        Me.rkRegisterkarten.SuspendLayout()
        Me.pnlSeite1.SuspendLayout()
        CType(Me.pbGestellsystem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSeite5.SuspendLayout()
        Me.pnlSeite4.SuspendLayout()
        CType(Me.pbSkizze, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSeite3.SuspendLayout()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlSeite2.SuspendLayout()
        Me.SuspendLayout()
        '
        'rkRegisterkarten
        '
        Me.rkRegisterkarten.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.rkRegisterkarten.Controls.Add(Me.gbKopf)
        Me.rkRegisterkarten.Controls.Add(Me.pnlSeite1)
        Me.rkRegisterkarten.Controls.Add(Me.pnlSeite2)
        Me.rkRegisterkarten.Controls.Add(Me.pnlSeite3)
        Me.rkRegisterkarten.Controls.Add(Me.pnlSeite4)
        Me.rkRegisterkarten.Controls.Add(Me.pnlSeite5)
        Me.rkRegisterkarten.HeaderVisible = True
        Me.rkRegisterkarten.Location = New System.Drawing.Point(0, 0)
        Me.rkRegisterkarten.Margin = New System.Windows.Forms.Padding(0)
        Me.rkRegisterkarten.Name = "rkRegisterkarten"
        Me.rkRegisterkarten.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.rkRegisterkarten.Size = New System.Drawing.Size(653, 365)
        Me.rkRegisterkarten.TabIndex = 0
        Me.rkRegisterkarten.Text = "rkRegisterkarten"
        Me.rkRegisterkarten.Title = ""
        '
        'pnlSeite1
        '
        Me.pnlSeite1.Controls.Add(Me.chkAbstaendeUnterkonstruktion)
        Me.pnlSeite1.Controls.Add(Me.pbGestellsystem)
        Me.pnlSeite1.Controls.Add(Me.comboGestellsystemTyp)
        Me.pnlSeite1.Controls.Add(Me.labGestellsystemTyp)
        Me.pnlSeite1.Controls.Add(Me.labMoeglicheBelegung)
        Me.pnlSeite1.Controls.Add(Me.tbWert2)
        Me.pnlSeite1.Controls.Add(Me.tbWert1)
        Me.pnlSeite1.Controls.Add(Me.chkAufständerung)
        Me.pnlSeite1.Controls.Add(Me.comboAufstaenderungswinkel)
        Me.pnlSeite1.Controls.Add(Me.chkNeigungswinkel)
        Me.pnlSeite1.Controls.Add(Me.lblAufstaenderungsWinkel)
        Me.pnlSeite1.Controls.Add(Me.chkErsthelfer)
        Me.pnlSeite1.Controls.Add(Me.comboBautenschutz)
        Me.pnlSeite1.Controls.Add(Me.lblBautenschutz)
        Me.pnlSeite1.Location = New System.Drawing.Point(20, 43)
        Me.pnlSeite1.Name = "pnlSeite1"
        Me.pnlSeite1.Size = New System.Drawing.Size(609, 316)
        Me.pnlSeite1.TabIndex = 64
        '
        'chkAbstaendeUnterkonstruktion
        '
        Me.chkAbstaendeUnterkonstruktion.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.chkAbstaendeUnterkonstruktion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkAbstaendeUnterkonstruktion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.chkAbstaendeUnterkonstruktion.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.chkAbstaendeUnterkonstruktion.Location = New System.Drawing.Point(4, 240)
        Me.chkAbstaendeUnterkonstruktion.Name = "chkAbstaendeUnterkonstruktion"
        Me.chkAbstaendeUnterkonstruktion.Size = New System.Drawing.Size(276, 24)
        Me.chkAbstaendeUnterkonstruktion.TabIndex = 81
        Me.chkAbstaendeUnterkonstruktion.Text = "Abstände der Sparren"
        Me.chkAbstaendeUnterkonstruktion.TextKey = "Abstände der Sparren"
        Me.chkAbstaendeUnterkonstruktion.UseVisualStyleBackColor = True
        '
        'pbGestellsystem
        '
        Me.pbGestellsystem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbGestellsystem.Location = New System.Drawing.Point(306, 40)
        Me.pbGestellsystem.Name = "pbGestellsystem"
        Me.pbGestellsystem.Size = New System.Drawing.Size(300, 245)
        Me.pbGestellsystem.TabIndex = 76
        Me.pbGestellsystem.TabStop = False
        '
        'comboGestellsystemTyp
        '
        Me.comboGestellsystemTyp.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.comboGestellsystemTyp.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGestellsystemTyp.DropDownWidth = 200
        Me.comboGestellsystemTyp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.comboGestellsystemTyp.ForeColor = System.Drawing.Color.Black
        Me.comboGestellsystemTyp.Location = New System.Drawing.Point(0, 29)
        Me.comboGestellsystemTyp.Name = "comboGestellsystemTyp"
        Me.comboGestellsystemTyp.Size = New System.Drawing.Size(280, 22)
        Me.comboGestellsystemTyp.TabIndex = 79
        '
        'labGestellsystemTyp
        '
        Me.labGestellsystemTyp.BackColor = System.Drawing.Color.Transparent
        Me.labGestellsystemTyp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.labGestellsystemTyp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labGestellsystemTyp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labGestellsystemTyp.Location = New System.Drawing.Point(0, 3)
        Me.labGestellsystemTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTyp.Name = "labGestellsystemTyp"
        Me.labGestellsystemTyp.Size = New System.Drawing.Size(316, 23)
        Me.labGestellsystemTyp.TabIndex = 78
        Me.labGestellsystemTyp.Text = ""
        Me.labGestellsystemTyp.TextKey = ""
        '
        'labMoeglicheBelegung
        '
        Me.labMoeglicheBelegung.BackColor = System.Drawing.Color.Transparent
        Me.labMoeglicheBelegung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.labMoeglicheBelegung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labMoeglicheBelegung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labMoeglicheBelegung.Location = New System.Drawing.Point(0, 60)
        Me.labMoeglicheBelegung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labMoeglicheBelegung.Name = "labMoeglicheBelegung"
        Me.labMoeglicheBelegung.Size = New System.Drawing.Size(316, 23)
        Me.labMoeglicheBelegung.TabIndex = 80
        Me.labMoeglicheBelegung.Text = ""
        Me.labMoeglicheBelegung.TextKey = ""
        '
        'tbWert2
        '
        Me.tbWert2.ControlHeight = 23
        Me.tbWert2.AutoSize = True
        Me.tbWert2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert2.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert2.Location = New System.Drawing.Point(4, 265)
        Me.tbWert2.Name = "tbWert2"
        Me.tbWert2.NumericOnly = True
        Me.tbWert2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert2.Size = New System.Drawing.Size(275, 23)
        Me.tbWert2.TabIndex = 77
        Me.tbWert2.Text = ""
        Me.tbWert2.TextDesc = ""
        Me.tbWert2.TextUnit = ""
        Me.tbWert2.TextValue = ""
        Me.tbWert2.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert2.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert2.WidthDesc = 160
        Me.tbWert2.WidthUnit = 30
        Me.tbWert2.WidthValue = 75
        '
        'tbWert1
        '
        Me.tbWert1.ControlHeight = 23
        Me.tbWert1.AutoSize = True
        Me.tbWert1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert1.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert1.Location = New System.Drawing.Point(4, 140)
        Me.tbWert1.Name = "tbWert1"
        Me.tbWert1.NumericOnly = True
        Me.tbWert1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert1.Size = New System.Drawing.Size(275, 23)
        Me.tbWert1.TabIndex = 76
        Me.tbWert1.Text = ""
        Me.tbWert1.TextDesc = ""
        Me.tbWert1.TextUnit = ""
        Me.tbWert1.TextValue = ""
        Me.tbWert1.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert1.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert1.WidthDesc = 160
        Me.tbWert1.WidthUnit = 30
        Me.tbWert1.WidthValue = 75
        '
        'chkAufständerung
        '
        Me.chkAufständerung.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.chkAufständerung.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkAufständerung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.chkAufständerung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.chkAufständerung.Location = New System.Drawing.Point(4, 190)
        Me.chkAufständerung.Name = "chkAufständerung"
        Me.chkAufständerung.Size = New System.Drawing.Size(276, 24)
        Me.chkAufständerung.TabIndex = 75
        Me.chkAufständerung.Text = "Aufständerung Dach"
        Me.chkAufständerung.TextKey = "Aufständerung Dach"
        Me.chkAufständerung.UseVisualStyleBackColor = True
        '
        'comboAufstaenderungswinkel
        '
        Me.comboAufstaenderungswinkel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.comboAufstaenderungswinkel.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.comboAufstaenderungswinkel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.comboAufstaenderungswinkel.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboAufstaenderungswinkel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.comboAufstaenderungswinkel.ForeColor = System.Drawing.Color.Black
        Me.comboAufstaenderungswinkel.Location = New System.Drawing.Point(174, 115)
        Me.comboAufstaenderungswinkel.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.comboAufstaenderungswinkel.Name = "comboAufstaenderungswinkel"
        Me.comboAufstaenderungswinkel.Size = New System.Drawing.Size(111, 22)
        Me.comboAufstaenderungswinkel.TabIndex = 75
        '
        'chkNeigungswinkel
        '
        Me.chkNeigungswinkel.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.chkNeigungswinkel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkNeigungswinkel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.chkNeigungswinkel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.chkNeigungswinkel.Location = New System.Drawing.Point(4, 215)
        Me.chkNeigungswinkel.Name = "chkNeigungswinkel"
        Me.chkNeigungswinkel.Size = New System.Drawing.Size(276, 24)
        Me.chkNeigungswinkel.TabIndex = 73
        Me.chkNeigungswinkel.Text = "Dachneigungswinkel"
        Me.chkNeigungswinkel.TextKey = "Dachneigungswinkel"
        Me.chkNeigungswinkel.UseVisualStyleBackColor = True
        '
        'lblAufstaenderungsWinkel
        '
        Me.lblAufstaenderungsWinkel.BackColor = System.Drawing.Color.Transparent
        Me.lblAufstaenderungsWinkel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblAufstaenderungsWinkel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAufstaenderungsWinkel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAufstaenderungsWinkel.Location = New System.Drawing.Point(1, 115)
        Me.lblAufstaenderungsWinkel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblAufstaenderungsWinkel.Name = "lblAufstaenderungsWinkel"
        Me.lblAufstaenderungsWinkel.Size = New System.Drawing.Size(167, 23)
        Me.lblAufstaenderungsWinkel.TabIndex = 74
        Me.lblAufstaenderungsWinkel.Text = ""
        Me.lblAufstaenderungsWinkel.TextKey = ""
        '
        'chkErsthelfer
        '
        Me.chkErsthelfer.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.chkErsthelfer.Cursor = System.Windows.Forms.Cursors.Hand
        Me.chkErsthelfer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.chkErsthelfer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.chkErsthelfer.Location = New System.Drawing.Point(4, 165)
        Me.chkErsthelfer.Name = "chkErsthelfer"
        Me.chkErsthelfer.Size = New System.Drawing.Size(276, 24)
        Me.chkErsthelfer.TabIndex = 74
        Me.chkErsthelfer.Text = "Ersthelfer / Monteur"
        Me.chkErsthelfer.TextKey = "Ersthelfer / Monteur"
        Me.chkErsthelfer.UseVisualStyleBackColor = True
        '
        'comboBautenschutz
        '
        Me.comboBautenschutz.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.comboBautenschutz.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.comboBautenschutz.Cursor = System.Windows.Forms.Cursors.Hand
        Me.comboBautenschutz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBautenschutz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.comboBautenschutz.ForeColor = System.Drawing.Color.Black
        Me.comboBautenschutz.Location = New System.Drawing.Point(174, 90)
        Me.comboBautenschutz.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.comboBautenschutz.Name = "comboBautenschutz"
        Me.comboBautenschutz.Size = New System.Drawing.Size(111, 22)
        Me.comboBautenschutz.TabIndex = 73
        '
        'lblBautenschutz
        '
        Me.lblBautenschutz.BackColor = System.Drawing.Color.Transparent
        Me.lblBautenschutz.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblBautenschutz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblBautenschutz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblBautenschutz.Location = New System.Drawing.Point(1, 90)
        Me.lblBautenschutz.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblBautenschutz.Name = "lblBautenschutz"
        Me.lblBautenschutz.Size = New System.Drawing.Size(167, 23)
        Me.lblBautenschutz.TabIndex = 11
        Me.lblBautenschutz.Text = ""
        Me.lblBautenschutz.TextKey = ""
        '
        'pnlSeite5
        '
        Me.pnlSeite5.Controls.Add(Me.lblHinweis3)
        Me.pnlSeite5.Controls.Add(Me.cbAuswahl3)
        Me.pnlSeite5.Controls.Add(Me.lblAuswahl3)
        Me.pnlSeite5.Controls.Add(Me.btnAktion)
        Me.pnlSeite5.Controls.Add(Me.lblAuswahl6)
        Me.pnlSeite5.Controls.Add(Me.cbAuswahl6)
        Me.pnlSeite5.Controls.Add(Me.lblAuswahl5)
        Me.pnlSeite5.Controls.Add(Me.cbAuswahl5)
        Me.pnlSeite5.Controls.Add(Me.lblAuswahl4)
        Me.pnlSeite5.Controls.Add(Me.cbAuswahl4)
        Me.pnlSeite5.Location = New System.Drawing.Point(20, 43)
        Me.pnlSeite5.Name = "pnlSeite5"
        Me.pnlSeite5.Size = New System.Drawing.Size(609, 316)
        Me.pnlSeite5.TabIndex = 64
        '
        'lblHinweis3
        '
        Me.lblHinweis3.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblHinweis3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblHinweis3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblHinweis3.Location = New System.Drawing.Point(0, 27)
        Me.lblHinweis3.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblHinweis3.Name = "lblHinweis3"
        Me.lblHinweis3.Size = New System.Drawing.Size(441, 23)
        Me.lblHinweis3.TabIndex = 83
        Me.lblHinweis3.Text = ""
        Me.lblHinweis3.TextKey = ""
        '
        'cbAuswahl3
        '
        Me.cbAuswahl3.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl3.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cbAuswahl3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAuswahl3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.cbAuswahl3.ForeColor = System.Drawing.Color.Black
        Me.cbAuswahl3.Location = New System.Drawing.Point(270, 1)
        Me.cbAuswahl3.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbAuswahl3.Name = "cbAuswahl3"
        Me.cbAuswahl3.Size = New System.Drawing.Size(171, 22)
        Me.cbAuswahl3.TabIndex = 82
        '
        'lblAuswahl3
        '
        Me.lblAuswahl3.BackColor = System.Drawing.Color.Transparent
        Me.lblAuswahl3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblAuswahl3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl3.Location = New System.Drawing.Point(0, 0)
        Me.lblAuswahl3.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblAuswahl3.Name = "lblAuswahl3"
        Me.lblAuswahl3.Size = New System.Drawing.Size(261, 23)
        Me.lblAuswahl3.TabIndex = 81
        Me.lblAuswahl3.Text = ""
        Me.lblAuswahl3.TextKey = ""
        '
        'btnAktion
        '
        Me.btnAktion.AutoSize = True
        Me.btnAktion.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnAktion.BackgroundImage = CType(resources.GetObject("btnAktion.BackgroundImage"), System.Drawing.Image)
        Me.btnAktion.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAktion.Draggable = False
        Me.btnAktion.ForeColor = System.Drawing.Color.Black
        Me.btnAktion.Location = New System.Drawing.Point(270, 150)
        Me.btnAktion.Name = "btnAktion"
        Me.btnAktion.NextControl = Nothing
        Me.btnAktion.PreviousControl = Nothing
        Me.btnAktion.RelatedControl = Nothing
        Me.btnAktion.Size = New System.Drawing.Size(171, 23)
        Me.btnAktion.TabIndex = 80
        Me.btnAktion.TabStop = False
        Me.btnAktion.Text = ""
        '
        'lblAuswahl6
        '
        Me.lblAuswahl6.BackColor = System.Drawing.Color.Transparent
        Me.lblAuswahl6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblAuswahl6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl6.Location = New System.Drawing.Point(0, 120)
        Me.lblAuswahl6.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblAuswahl6.Name = "lblAuswahl6"
        Me.lblAuswahl6.Size = New System.Drawing.Size(261, 23)
        Me.lblAuswahl6.TabIndex = 79
        Me.lblAuswahl6.Text = ""
        Me.lblAuswahl6.TextKey = ""
        '
        'cbAuswahl6
        '
        Me.cbAuswahl6.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl6.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cbAuswahl6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAuswahl6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.cbAuswahl6.ForeColor = System.Drawing.Color.Black
        Me.cbAuswahl6.Location = New System.Drawing.Point(270, 120)
        Me.cbAuswahl6.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbAuswahl6.Name = "cbAuswahl6"
        Me.cbAuswahl6.Size = New System.Drawing.Size(171, 22)
        Me.cbAuswahl6.TabIndex = 78
        '
        'lblAuswahl5
        '
        Me.lblAuswahl5.BackColor = System.Drawing.Color.Transparent
        Me.lblAuswahl5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblAuswahl5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl5.Location = New System.Drawing.Point(1, 90)
        Me.lblAuswahl5.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblAuswahl5.Name = "lblAuswahl5"
        Me.lblAuswahl5.Size = New System.Drawing.Size(260, 23)
        Me.lblAuswahl5.TabIndex = 77
        Me.lblAuswahl5.Text = ""
        Me.lblAuswahl5.TextKey = ""
        '
        'cbAuswahl5
        '
        Me.cbAuswahl5.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl5.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cbAuswahl5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAuswahl5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.cbAuswahl5.ForeColor = System.Drawing.Color.Black
        Me.cbAuswahl5.Location = New System.Drawing.Point(270, 90)
        Me.cbAuswahl5.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbAuswahl5.Name = "cbAuswahl5"
        Me.cbAuswahl5.Size = New System.Drawing.Size(171, 22)
        Me.cbAuswahl5.TabIndex = 76
        '
        'lblAuswahl4
        '
        Me.lblAuswahl4.BackColor = System.Drawing.Color.Transparent
        Me.lblAuswahl4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblAuswahl4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl4.Location = New System.Drawing.Point(0, 60)
        Me.lblAuswahl4.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblAuswahl4.Name = "lblAuswahl4"
        Me.lblAuswahl4.Size = New System.Drawing.Size(261, 23)
        Me.lblAuswahl4.TabIndex = 75
        Me.lblAuswahl4.Text = ""
        Me.lblAuswahl4.TextKey = ""
        '
        'cbAuswahl4
        '
        Me.cbAuswahl4.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl4.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cbAuswahl4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAuswahl4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.cbAuswahl4.ForeColor = System.Drawing.Color.Black
        Me.cbAuswahl4.Location = New System.Drawing.Point(270, 60)
        Me.cbAuswahl4.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbAuswahl4.Name = "cbAuswahl4"
        Me.cbAuswahl4.Size = New System.Drawing.Size(171, 22)
        Me.cbAuswahl4.TabIndex = 74
        '
        'pnlSeite4
        '
        Me.pnlSeite4.Controls.Add(Me.pbSkizze)
        Me.pnlSeite4.Controls.Add(Me.cbAuswahl7)
        Me.pnlSeite4.Controls.Add(Me.lblAuswahl7)
        Me.pnlSeite4.Controls.Add(Me.tbWert4)
        Me.pnlSeite4.Controls.Add(Me.tbWert3)
        Me.pnlSeite4.Controls.Add(Me.cbAuswahl8)
        Me.pnlSeite4.Controls.Add(Me.lblAuswahl8)
        Me.pnlSeite4.Location = New System.Drawing.Point(20, 43)
        Me.pnlSeite4.Name = "pnlSeite4"
        Me.pnlSeite4.Size = New System.Drawing.Size(609, 316)
        Me.pnlSeite4.TabIndex = 81
        '
        'pbSkizze
        '
        Me.pbSkizze.BackgroundImage = CType(resources.GetObject("pbSkizze.BackgroundImage"), System.Drawing.Image)
        Me.pbSkizze.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbSkizze.Location = New System.Drawing.Point(4, 134)
        Me.pbSkizze.Name = "pbSkizze"
        Me.pbSkizze.Size = New System.Drawing.Size(602, 179)
        Me.pbSkizze.TabIndex = 80
        Me.pbSkizze.TabStop = False
        '
        'cbAuswahl7
        '
        Me.cbAuswahl7.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl7.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cbAuswahl7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAuswahl7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.cbAuswahl7.ForeColor = System.Drawing.Color.Black
        Me.cbAuswahl7.Location = New System.Drawing.Point(200, 1)
        Me.cbAuswahl7.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbAuswahl7.Name = "cbAuswahl7"
        Me.cbAuswahl7.Size = New System.Drawing.Size(111, 22)
        Me.cbAuswahl7.TabIndex = 79
        '
        'lblAuswahl7
        '
        Me.lblAuswahl7.BackColor = System.Drawing.Color.Transparent
        Me.lblAuswahl7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblAuswahl7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl7.Location = New System.Drawing.Point(0, 0)
        Me.lblAuswahl7.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblAuswahl7.Name = "lblAuswahl7"
        Me.lblAuswahl7.Size = New System.Drawing.Size(167, 23)
        Me.lblAuswahl7.TabIndex = 78
        Me.lblAuswahl7.Text = ""
        Me.lblAuswahl7.TextKey = ""
        '
        'tbWert4
        '
        Me.tbWert4.ControlHeight = 23
        Me.tbWert4.AutoSize = True
        Me.tbWert4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert4.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert4.Location = New System.Drawing.Point(0, 88)
        Me.tbWert4.DecimalPlaces = 3
        Me.tbWert4.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.tbWert4.MaximumValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.tbWert4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.tbWert4.MinimumValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.tbWert4.Name = "tbWert4"
        Me.tbWert4.NumericOnly = True
        Me.tbWert4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert4.Size = New System.Drawing.Size(325, 23)
        Me.tbWert4.TabIndex = 77
        Me.tbWert4.Text = ""
        Me.tbWert4.TextDesc = ""
        Me.tbWert4.TextUnit = ""
        Me.tbWert4.TextValue = ""
        Me.tbWert4.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert4.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert4.WidthDesc = 190
        Me.tbWert4.WidthUnit = 30
        Me.tbWert4.WidthValue = 95
        '
        'tbWert3
        '
        Me.tbWert3.ControlHeight = 23
        Me.tbWert3.AutoSize = True
        Me.tbWert3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert3.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert3.Location = New System.Drawing.Point(0, 58)
        Me.tbWert3.DecimalPlaces = 3
        Me.tbWert3.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.tbWert3.MaximumValue = New Decimal(New Integer() {100, 0, 0, 0})
        Me.tbWert3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.tbWert3.MinimumValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.tbWert3.Name = "tbWert3"
        Me.tbWert3.NumericOnly = True
        Me.tbWert3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert3.Size = New System.Drawing.Size(325, 23)
        Me.tbWert3.TabIndex = 76
        Me.tbWert3.Text = ""
        Me.tbWert3.TextDesc = ""
        Me.tbWert3.TextUnit = ""
        Me.tbWert3.TextValue = ""
        Me.tbWert3.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert3.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert3.WidthDesc = 190
        Me.tbWert3.WidthUnit = 30
        Me.tbWert3.WidthValue = 95
        '
        'cbAuswahl8
        '
        Me.cbAuswahl8.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl8.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cbAuswahl8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAuswahl8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.cbAuswahl8.ForeColor = System.Drawing.Color.Black
        Me.cbAuswahl8.Location = New System.Drawing.Point(200, 30)
        Me.cbAuswahl8.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbAuswahl8.Name = "cbAuswahl8"
        Me.cbAuswahl8.Size = New System.Drawing.Size(111, 22)
        Me.cbAuswahl8.TabIndex = 73
        '
        'lblAuswahl8
        '
        Me.lblAuswahl8.BackColor = System.Drawing.Color.Transparent
        Me.lblAuswahl8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblAuswahl8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl8.Location = New System.Drawing.Point(0, 29)
        Me.lblAuswahl8.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblAuswahl8.Name = "lblAuswahl8"
        Me.lblAuswahl8.Size = New System.Drawing.Size(167, 23)
        Me.lblAuswahl8.TabIndex = 11
        Me.lblAuswahl8.Text = ""
        Me.lblAuswahl8.TextKey = ""
        '
        'pnlSeite3
        '
        Me.pnlSeite3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pnlSeite3.Controls.Add(Me.pbLogo)
        Me.pnlSeite3.Controls.Add(Me.cbAuswahl9)
        Me.pnlSeite3.Controls.Add(Me.lblAuswahl9)
        Me.pnlSeite3.Controls.Add(Me.tbWert7)
        Me.pnlSeite3.Controls.Add(Me.tbWert5)
        Me.pnlSeite3.Controls.Add(Me.tbWert8)
        Me.pnlSeite3.Controls.Add(Me.tbWert6)
        Me.pnlSeite3.Location = New System.Drawing.Point(20, 43)
        Me.pnlSeite3.Name = "pnlSeite3"
        Me.pnlSeite3.Size = New System.Drawing.Size(609, 316)
        Me.pnlSeite3.TabIndex = 78
        '
        'pbLogo
        '
        Me.pbLogo.Image = CType(resources.GetObject("pbLogo.Image"), System.Drawing.Image)
        Me.pbLogo.InitialImage = Nothing
        Me.pbLogo.Location = New System.Drawing.Point(394, 3)
        Me.pbLogo.Name = "pbLogo"
        Me.pbLogo.Size = New System.Drawing.Size(155, 155)
        Me.pbLogo.TabIndex = 76
        Me.pbLogo.TabStop = False
        '
        'cbAuswahl9
        '
        Me.cbAuswahl9.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl9.BorderColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cbAuswahl9.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cbAuswahl9.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAuswahl9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.cbAuswahl9.ForeColor = System.Drawing.Color.Black
        Me.cbAuswahl9.Location = New System.Drawing.Point(200, 1)
        Me.cbAuswahl9.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbAuswahl9.Name = "cbAuswahl9"
        Me.cbAuswahl9.Size = New System.Drawing.Size(111, 22)
        Me.cbAuswahl9.TabIndex = 75
        '
        'lblAuswahl9
        '
        Me.lblAuswahl9.BackColor = System.Drawing.Color.Transparent
        Me.lblAuswahl9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblAuswahl9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblAuswahl9.Location = New System.Drawing.Point(0, 0)
        Me.lblAuswahl9.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblAuswahl9.Name = "lblAuswahl9"
        Me.lblAuswahl9.Size = New System.Drawing.Size(167, 23)
        Me.lblAuswahl9.TabIndex = 74
        Me.lblAuswahl9.Text = ""
        Me.lblAuswahl9.TextKey = ""
        '
        'tbWert7
        '
        Me.tbWert7.ControlHeight = 23
        Me.tbWert7.AutoSize = True
        Me.tbWert7.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert7.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert7.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert7.Location = New System.Drawing.Point(0, 90)
        Me.tbWert7.Name = "tbWert7"
        Me.tbWert7.NumericOnly = True
        Me.tbWert7.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert7.Size = New System.Drawing.Size(310, 23)
        Me.tbWert7.TabIndex = 70
        Me.tbWert7.Text = ""
        Me.tbWert7.TextDesc = ""
        Me.tbWert7.TextUnit = ""
        Me.tbWert7.TextValue = ""
        Me.tbWert7.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert7.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert7.WidthDesc = 190
        Me.tbWert7.WidthUnit = 30
        Me.tbWert7.WidthValue = 80
        '
        'tbWert5
        '
        Me.tbWert5.ControlHeight = 23
        Me.tbWert5.AutoSize = True
        Me.tbWert5.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert5.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert5.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert5.Location = New System.Drawing.Point(0, 32)
        Me.tbWert5.Name = "tbWert5"
        Me.tbWert5.NumericOnly = True
        Me.tbWert5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert5.Size = New System.Drawing.Size(310, 23)
        Me.tbWert5.TabIndex = 69
        Me.tbWert5.Text = ""
        Me.tbWert5.TextDesc = ""
        Me.tbWert5.TextUnit = ""
        Me.tbWert5.TextValue = ""
        Me.tbWert5.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert5.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert5.WidthDesc = 190
        Me.tbWert5.WidthUnit = 30
        Me.tbWert5.WidthValue = 80
        '
        'tbWert8
        '
        Me.tbWert8.ControlHeight = 23
        Me.tbWert8.AutoSize = True
        Me.tbWert8.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert8.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert8.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert8.Location = New System.Drawing.Point(0, 119)
        Me.tbWert8.Name = "tbWert8"
        Me.tbWert8.NumericOnly = True
        Me.tbWert8.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert8.Size = New System.Drawing.Size(310, 23)
        Me.tbWert8.TabIndex = 71
        Me.tbWert8.Text = ""
        Me.tbWert8.TextDesc = ""
        Me.tbWert8.TextUnit = ""
        Me.tbWert8.TextValue = ""
        Me.tbWert8.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert8.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert8.WidthDesc = 190
        Me.tbWert8.WidthUnit = 30
        Me.tbWert8.WidthValue = 80
        '
        'tbWert6
        '
        Me.tbWert6.ControlHeight = 23
        Me.tbWert6.AutoSize = True
        Me.tbWert6.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert6.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert6.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert6.Location = New System.Drawing.Point(0, 61)
        Me.tbWert6.Name = "tbWert6"
        Me.tbWert6.NumericOnly = True
        Me.tbWert6.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert6.Size = New System.Drawing.Size(310, 23)
        Me.tbWert6.TabIndex = 72
        Me.tbWert6.Text = ""
        Me.tbWert6.TextDesc = ""
        Me.tbWert6.TextUnit = ""
        Me.tbWert6.TextValue = ""
        Me.tbWert6.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert6.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert6.WidthDesc = 190
        Me.tbWert6.WidthUnit = 30
        Me.tbWert6.WidthValue = 80
        '
        'pnlSeite2
        '
        Me.pnlSeite2.Controls.Add(Me.lblHinweis2)
        Me.pnlSeite2.Controls.Add(Me.tbWert13)
        Me.pnlSeite2.Controls.Add(Me.tbWert12)
        Me.pnlSeite2.Controls.Add(Me.tbWert11)
        Me.pnlSeite2.Controls.Add(Me.tbWert10)
        Me.pnlSeite2.Controls.Add(Me.tbWert9)
        Me.pnlSeite2.Location = New System.Drawing.Point(20, 43)
        Me.pnlSeite2.Name = "pnlSeite2"
        Me.pnlSeite2.Size = New System.Drawing.Size(609, 316)
        Me.pnlSeite2.TabIndex = 65
        '
        'lblHinweis2
        '
        Me.lblHinweis2.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.lblHinweis2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblHinweis2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblHinweis2.Location = New System.Drawing.Point(1, 7)
        Me.lblHinweis2.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lblHinweis2.Name = "lblHinweis2"
        Me.lblHinweis2.Size = New System.Drawing.Size(567, 23)
        Me.lblHinweis2.TabIndex = 86
        Me.lblHinweis2.Text = ""
        Me.lblHinweis2.TextKey = ""
        '
        'tbWert13
        '
        Me.tbWert13.ControlHeight = 23
        Me.tbWert13.AutoSize = True
        Me.tbWert13.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert13.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert13.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert13.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert13.Location = New System.Drawing.Point(0, 160)
        Me.tbWert13.DecimalPlaces = 3
        Me.tbWert13.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tbWert13.MaximumValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tbWert13.Name = "tbWert13"
        Me.tbWert13.NumericOnly = True
        Me.tbWert13.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert13.Size = New System.Drawing.Size(335, 23)
        Me.tbWert13.TabIndex = 85
        Me.tbWert13.Text = ""
        Me.tbWert13.TextDesc = ""
        Me.tbWert13.TextUnit = ""
        Me.tbWert13.TextValue = ""
        Me.tbWert13.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert13.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert13.WidthDesc = 200
        Me.tbWert13.WidthUnit = 30
        Me.tbWert13.WidthValue = 95
        '
        'tbWert12
        '
        Me.tbWert12.ControlHeight = 23
        Me.tbWert12.AutoSize = True
        Me.tbWert12.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert12.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert12.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert12.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert12.Location = New System.Drawing.Point(0, 130)
        Me.tbWert12.DecimalPlaces = 3
        Me.tbWert12.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tbWert12.MaximumValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tbWert12.Name = "tbWert12"
        Me.tbWert12.NumericOnly = True
        Me.tbWert12.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert12.Size = New System.Drawing.Size(335, 23)
        Me.tbWert12.TabIndex = 84
        Me.tbWert12.Text = ""
        Me.tbWert12.TextDesc = ""
        Me.tbWert12.TextUnit = ""
        Me.tbWert12.TextValue = ""
        Me.tbWert12.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert12.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert12.WidthDesc = 200
        Me.tbWert12.WidthUnit = 30
        Me.tbWert12.WidthValue = 95
        '
        'tbWert11
        '
        Me.tbWert11.ControlHeight = 23
        Me.tbWert11.AutoSize = True
        Me.tbWert11.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert11.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert11.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert11.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert11.Location = New System.Drawing.Point(0, 100)
        Me.tbWert11.DecimalPlaces = 3
        Me.tbWert11.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tbWert11.MaximumValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tbWert11.Name = "tbWert11"
        Me.tbWert11.NumericOnly = True
        Me.tbWert11.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert11.Size = New System.Drawing.Size(335, 23)
        Me.tbWert11.TabIndex = 83
        Me.tbWert11.Text = ""
        Me.tbWert11.TextDesc = ""
        Me.tbWert11.TextUnit = ""
        Me.tbWert11.TextValue = ""
        Me.tbWert11.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert11.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert11.WidthDesc = 200
        Me.tbWert11.WidthUnit = 30
        Me.tbWert11.WidthValue = 95
        '
        'tbWert10
        '
        Me.tbWert10.ControlHeight = 23
        Me.tbWert10.AutoSize = True
        Me.tbWert10.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert10.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert10.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert10.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert10.Location = New System.Drawing.Point(0, 70)
        Me.tbWert10.DecimalPlaces = 3
        Me.tbWert10.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tbWert10.MaximumValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tbWert10.Name = "tbWert10"
        Me.tbWert10.NumericOnly = True
        Me.tbWert10.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert10.Size = New System.Drawing.Size(335, 23)
        Me.tbWert10.TabIndex = 82
        Me.tbWert10.Text = ""
        Me.tbWert10.TextDesc = ""
        Me.tbWert10.TextUnit = ""
        Me.tbWert10.TextValue = ""
        Me.tbWert10.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert10.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert10.WidthDesc = 200
        Me.tbWert10.WidthUnit = 30
        Me.tbWert10.WidthValue = 95
        '
        'tbWert9
        '
        Me.tbWert9.ControlHeight = 23
        Me.tbWert9.AutoSize = True
        Me.tbWert9.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbWert9.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbWert9.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.tbWert9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbWert9.ValueForeColor = System.Drawing.Color.Black
        Me.tbWert9.Location = New System.Drawing.Point(0, 40)
        Me.tbWert9.DecimalPlaces = 3
        Me.tbWert9.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tbWert9.MaximumValue = New Decimal(New Integer() {999, 0, 0, 0})
        Me.tbWert9.Name = "tbWert9"
        Me.tbWert9.NumericOnly = True
        Me.tbWert9.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbWert9.Size = New System.Drawing.Size(335, 23)
        Me.tbWert9.TabIndex = 77
        Me.tbWert9.Text = ""
        Me.tbWert9.TextDesc = ""
        Me.tbWert9.TextUnit = ""
        Me.tbWert9.TextValue = ""
        Me.tbWert9.UnitConverter = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbWert9.Maske = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.tbWert9.WidthDesc = 200
        Me.tbWert9.WidthUnit = 30
        Me.tbWert9.WidthValue = 95
        '
        'gbKopf
        '
        Me.gbKopf.AutoSize = True
        Me.gbKopf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.gbKopf.Location = New System.Drawing.Point(0, 0)
        Me.gbKopf.MinimumSize = New System.Drawing.Size(300, 30)
        Me.gbKopf.Name = "gbKopf"
        Me.gbKopf.ParentPage = Nothing
        Me.gbKopf.Size = New System.Drawing.Size(653, 37)
        Me.gbKopf.TabIndex = 27
        Me.gbKopf.TextKey = Nothing
        Me.gbKopf.TitleColor = System.Drawing.Color.Empty
        '
        'UserGestellsystemObrotor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.rkRegisterkarten)
        Me.Name = "UserGestellsystemObrotor"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.Text = ""
        Me.rkRegisterkarten.ResumeLayout(False)
        Me.pnlSeite1.ResumeLayout(False)
        CType(Me.pbGestellsystem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSeite5.ResumeLayout(False)
        Me.pnlSeite4.ResumeLayout(False)
        CType(Me.pbSkizze, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSeite3.ResumeLayout(False)
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlSeite2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
