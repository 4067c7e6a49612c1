Namespace GUI.Auslegung
Partial Class UserMenuStrangverschaltung
    Inherits Galnelio.UserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserMenuStrangverschaltung))
        Me.Menu = New Galnelio.Controls.MenuStrip()
        Me.MenuBuchverwalten = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItemLanguage13 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.CmdDruck = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.CmdStrangPlanImMAP = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.CmdStrangSortierungImMAP = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.CmdPrintStrangbuch = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.CmdPrintBriefSelrator = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ExportPLNFileToolStripMenuItem = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.BenutzermenüToolStripMenuItem = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.NeueBerechnungToolStripMenuItemLanguage = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.BerechnungOProjektToolStripMenuItemLanguage = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparatorStartFileExit = New System.Windows.Forms.ToolStripSeparator()
        Me.LetzteModuleToolStripMenuItemLanguage = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.SprachauswahlToolStripMenuItemLanguage = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparatorNavigateMumaHome = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdSolarFeld = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.CmdAnlagenteile = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.CmdDCKabellänge = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparatorAuslegung = New System.Windows.Forms.ToolStripSeparator()
        Me.CmdBerechnungCheck = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparatorBerechnungZusammenfassung = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItemLanguage14 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.CmdVerschaltungsplan = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.CmdMahnung = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.CmdPrintEigenbedarfsformular = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.CmdStatistik = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.CmdBilanz = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.SeparatorMenuVerwaltung = New System.Windows.Forms.ToolStripSeparator()
        Me.Menu.SuspendLayout()
        Me.SuspendLayout()
        '
        'Menu
        '
        Me.Menu.BackColor = System.Drawing.Color.FromArgb(CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer), CType(CType(237, Byte), Integer))
        Me.Menu.Dock = System.Windows.Forms.DockStyle.Top
        Me.Menu.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.Menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBuchverwalten, Me.CmdDruck, Me.BenutzermenüToolStripMenuItem, Me.CmdBilanz})
        Me.Menu.Location = New System.Drawing.Point(0, 0)
        Me.Menu.Name = "Menu"
        Me.Menu.Size = New System.Drawing.Size(778, 34)
        Me.Menu.TabIndex = 5
        Me.Menu.Text = "MenuStrip1"
        '
        'MenuBuchverwalten
        '
        Me.MenuBuchverwalten.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.MenuBuchverwalten.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MenuBuchverwalten.Name = "MenuBuchverwalten"
        Me.MenuBuchverwalten.Size = New System.Drawing.Size(66, 30)
        Me.MenuBuchverwalten.Text = "Module"
        Me.MenuBuchverwalten.ToolTipText = "Buch verwalten"
        '
        'ToolStripMenuItemLanguage13
        '
        Me.ToolStripMenuItemLanguage13.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripMenuItemLanguage13.Name = "ToolStripMenuItemLanguage13"
        Me.ToolStripMenuItemLanguage13.Size = New System.Drawing.Size(171, 22)
        Me.ToolStripMenuItemLanguage13.Text = "Auslegung"
        '
        'CmdDruck
        '
        Me.CmdDruck.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CmdDruck.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdDruck.Name = "CmdDruck"
        Me.CmdDruck.Size = New System.Drawing.Size(117, 30)
        Me.CmdDruck.Text = "Exportieren"
        Me.CmdDruck.ToolTipText = "Exportieren"
        '
        'CmdStrangPlanImMAP
        '
        Me.CmdStrangPlanImMAP.Name = "CmdStrangPlanImMAP"
        Me.CmdStrangPlanImMAP.Size = New System.Drawing.Size(235, 22)
        Me.CmdStrangPlanImMAP.Text = "Strang In MAP plazieren"
        '
        'CmdStrangSortierungImMAP
        '
        Me.CmdStrangSortierungImMAP.Name = "CmdStrangSortierungImMAP"
        Me.CmdStrangSortierungImMAP.Size = New System.Drawing.Size(235, 22)
        Me.CmdStrangSortierungImMAP.Text = "Strang Sortierung im MAP"
        '
        'CmdPrintStrangbuch
        '
        Me.CmdPrintStrangbuch.Name = "CmdPrintStrangbuch"
        Me.CmdPrintStrangbuch.Size = New System.Drawing.Size(235, 22)
        Me.CmdPrintStrangbuch.Text = "Strangbuch drucken"
        '
        'CmdPrintBriefSelrator
        '
        Me.CmdPrintBriefSelrator.Name = "CmdPrintBriefSelrator"
        Me.CmdPrintBriefSelrator.Size = New System.Drawing.Size(151, 22)
        Me.CmdPrintBriefSelrator.Text = "Geräterückgabe"
        '
        'ExportPLNFileToolStripMenuItem
        '
        Me.ExportPLNFileToolStripMenuItem.Name = "ExportPLNFileToolStripMenuItem"
        Me.ExportPLNFileToolStripMenuItem.Size = New System.Drawing.Size(160, 22)
        Me.ExportPLNFileToolStripMenuItem.Text = "Export Plan File"
        '
        'BenutzermenüToolStripMenuItem
        '
        Me.BenutzermenüToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.BenutzermenüToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BenutzermenüToolStripMenuItem.Name = "BenutzermenüToolStripMenuItem"
        Me.BenutzermenüToolStripMenuItem.Size = New System.Drawing.Size(105, 30)
        Me.BenutzermenüToolStripMenuItem.Text = "Navigation"
        Me.BenutzermenüToolStripMenuItem.ToolTipText = "Benutzermenü"
        '
        'NeueBerechnungToolStripMenuItemLanguage
        '
        Me.NeueBerechnungToolStripMenuItemLanguage.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.NeueBerechnungToolStripMenuItemLanguage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NeueBerechnungToolStripMenuItemLanguage.Name = "NeueBerechnungToolStripMenuItemLanguage"
        Me.NeueBerechnungToolStripMenuItemLanguage.Size = New System.Drawing.Size(160, 22)
        Me.NeueBerechnungToolStripMenuItemLanguage.Text = "Auslegungen"
        '
        'BerechnungOProjektToolStripMenuItemLanguage
        '
        Me.BerechnungOProjektToolStripMenuItemLanguage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BerechnungOProjektToolStripMenuItemLanguage.Name = "BerechnungOProjektToolStripMenuItemLanguage"
        Me.BerechnungOProjektToolStripMenuItemLanguage.Size = New System.Drawing.Size(160, 22)
        Me.BerechnungOProjektToolStripMenuItemLanguage.Text = "Auslegungsvorlage"
        '
        'ToolStripSeparatorStartFileExit
        '
        Me.ToolStripSeparatorStartFileExit.Name = "ToolStripSeparatorStartFileExit"
        Me.ToolStripSeparatorStartFileExit.Size = New System.Drawing.Size(157, 6)
        '
        'LetzteModuleToolStripMenuItemLanguage
        '
        Me.LetzteModuleToolStripMenuItemLanguage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.LetzteModuleToolStripMenuItemLanguage.Name = "LetzteModuleToolStripMenuItemLanguage"
        Me.LetzteModuleToolStripMenuItemLanguage.Size = New System.Drawing.Size(160, 22)
        Me.LetzteModuleToolStripMenuItemLanguage.Text = "Letzte Module"
        '
        'SprachauswahlToolStripMenuItemLanguage
        '
        Me.SprachauswahlToolStripMenuItemLanguage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SprachauswahlToolStripMenuItemLanguage.Name = "SprachauswahlToolStripMenuItemLanguage"
        Me.SprachauswahlToolStripMenuItemLanguage.Size = New System.Drawing.Size(160, 22)
        Me.SprachauswahlToolStripMenuItemLanguage.Text = "Sprachauswahl"
        '
        'ToolStripSeparatorNavigateMumaHome
        '
        Me.ToolStripSeparatorNavigateMumaHome.Name = "ToolStripSeparatorNavigateMumaHome"
        Me.ToolStripSeparatorNavigateMumaHome.Size = New System.Drawing.Size(157, 6)
        '
        'CmdSolarFeld
        '
        Me.CmdSolarFeld.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdSolarFeld.Name = "CmdSolarFeld"
        Me.CmdSolarFeld.Size = New System.Drawing.Size(235, 22)
        Me.CmdSolarFeld.Text = "Auslegung"
        '
        'CmdAnlagenteile
        '
        Me.CmdAnlagenteile.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdAnlagenteile.Name = "CmdAnlagenteile"
        Me.CmdAnlagenteile.Size = New System.Drawing.Size(235, 22)
        Me.CmdAnlagenteile.Text = "Anlagenteile"
        '
        'CmdDCKabellänge
        '
        Me.CmdDCKabellänge.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdDCKabellänge.Name = "CmdDCKabellänge"
        Me.CmdDCKabellänge.Size = New System.Drawing.Size(235, 22)
        Me.CmdDCKabellänge.Text = "Kabellängen"
        '
        'ToolStripSeparatorAuslegung
        '
        Me.ToolStripSeparatorAuslegung.Name = "ToolStripSeparatorAuslegung"
        Me.ToolStripSeparatorAuslegung.Size = New System.Drawing.Size(232, 6)
        '
        'CmdBerechnungCheck
        '
        Me.CmdBerechnungCheck.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdBerechnungCheck.Name = "CmdBerechnungCheck"
        Me.CmdBerechnungCheck.Size = New System.Drawing.Size(235, 22)
        Me.CmdBerechnungCheck.Text = "Berechnung prüfen"
        '
        'ToolStripSeparatorBerechnungZusammenfassung
        '
        Me.ToolStripSeparatorBerechnungZusammenfassung.Name = "ToolStripSeparatorBerechnungZusammenfassung"
        Me.ToolStripSeparatorBerechnungZusammenfassung.Size = New System.Drawing.Size(232, 6)
        '
        'ToolStripMenuItemLanguage14
        '
        Me.ToolStripMenuItemLanguage14.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripMenuItemLanguage14.Name = "ToolStripMenuItemLanguage14"
        Me.ToolStripMenuItemLanguage14.Size = New System.Drawing.Size(235, 22)
        Me.ToolStripMenuItemLanguage14.Text = "Verschaltungsplan"
        '
        'CmdVerschaltungsplan
        '
        Me.CmdVerschaltungsplan.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdVerschaltungsplan.Name = "CmdVerschaltungsplan"
        Me.CmdVerschaltungsplan.Size = New System.Drawing.Size(235, 22)
        Me.CmdVerschaltungsplan.Text = "Verschaltungsplan"
        '
        'CmdMahnung
        '
        Me.CmdMahnung.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdMahnung.Name = "CmdMahnung"
        Me.CmdMahnung.Size = New System.Drawing.Size(151, 22)
        Me.CmdMahnung.Text = "Mahnung"
        '
        'CmdPrintEigenbedarfsformular
        '
        Me.CmdPrintEigenbedarfsformular.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdPrintEigenbedarfsformular.Name = "CmdPrintEigenbedarfsformular"
        Me.CmdPrintEigenbedarfsformular.Size = New System.Drawing.Size(151, 22)
        Me.CmdPrintEigenbedarfsformular.Text = "Eigenbedarfsformular"
        '
        'CmdStatistik
        '
        Me.CmdStatistik.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdStatistik.Name = "CmdStatistik"
        Me.CmdStatistik.Size = New System.Drawing.Size(151, 22)
        Me.CmdStatistik.Text = "Statistik"
        '
        'CmdBilanz
        '
        Me.CmdBilanz.AutoToolTip = True
        Me.CmdBilanz.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CmdBilanz.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CmdBilanz.Name = "CmdBilanz"
        Me.CmdBilanz.Size = New System.Drawing.Size(63, 30)
        Me.CmdBilanz.Text = "Info"
        Me.CmdBilanz.ToolTipText = "Bilanz"
        '
        'SeparatorMenuVerwaltung
        '
        Me.SeparatorMenuVerwaltung.Name = "SeparatorMenuVerwaltung"
        Me.SeparatorMenuVerwaltung.Size = New System.Drawing.Size(103, 6)
        '
        'UserMenuStrangverschaltung
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.Menu)
        Me.Name = "UserMenuStrangverschaltung"
        Me.Size = New System.Drawing.Size(778, 580)
        Me.Menu.ResumeLayout(False)
        Me.Menu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Menu As Galnelio.Controls.MenuStrip
    Friend WithEvents MenuBuchverwalten As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents CmdDruck As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItemLanguage14 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents NeueBerechnungToolStripMenuItemLanguage As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents SprachauswahlToolStripMenuItemLanguage As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents ToolStripSeparatorBerechnungZusammenfassung As System.Windows.Forms.ToolStripSeparator
    Private WithEvents CmdAnlagenteile As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents CmdDCKabellänge As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents CmdBerechnungCheck As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents ToolStripSeparatorStartFileExit As System.Windows.Forms.ToolStripSeparator
    Private WithEvents CmdSolarFeld As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents ToolStripSeparatorNavigateMumaHome As System.Windows.Forms.ToolStripSeparator
    Private WithEvents BerechnungOProjektToolStripMenuItemLanguage As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents BenutzermenüToolStripMenuItem As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents ToolStripMenuItemLanguage13 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents ToolStripSeparatorAuslegung As System.Windows.Forms.ToolStripSeparator
    Private WithEvents LetzteModuleToolStripMenuItemLanguage As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents CmdBilanz As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents CmdMahnung As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents CmdStatistik As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents CmdPrintEigenbedarfsformular As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents CmdPrintBriefSelrator As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents CmdStrangPlanImMAP As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents CmdStrangSortierungImMAP As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents CmdPrintStrangbuch As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents CmdVerschaltungsplan As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents SeparatorMenuVerwaltung As System.Windows.Forms.ToolStripSeparator
    Private WithEvents ExportPLNFileToolStripMenuItem As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Private WithEvents NeueBerechnungToolStripMenuItem As Galnelio.Controls.Menue.ToolStripMenuItemLanguage

End Class
End Namespace
