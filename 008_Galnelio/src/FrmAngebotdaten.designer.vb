Partial Class FrmAngebotdaten
    Inherits FrmBase

    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAngebotdaten))
        Me.lvwPositionen = New Galnelio.Controls.ListView
        Me.txtBemerkung = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.cboMwSt = New Galnelio.Controls.ComboBoxLanguage
        Me.lblMwSt = New Galnelio.Controls.LabelLanguage
        Me.txtPreis = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.btnPreisUebernehmen = New Galnelio.Controls.ButtonLanguage
        Me.ucProduktgruppenfilter = New UserpartProduktgruppenfilter
        Me.btnHinzufuegen = New Galnelio.Controls.ButtonLanguage
        Me.ucArtikelsuche = New UserpartArtikelsuche
        Me.pnlBottom = New System.Windows.Forms.Panel
        Me.lblArtikel = New Galnelio.Controls.LabelLanguage
        Me.btnEntfernen = New Galnelio.Controls.ButtonLanguage
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(627, 390)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(738, 375)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.BackgroundImage = CType(resources.GetObject("buFrmBaseApply.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseApply.Location = New System.Drawing.Point(738, 360)
        '
        'lvwPositionen
        '
        Me.lvwPositionen.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwPositionen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.lvwPositionen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.lvwPositionen.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lvwPositionen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lvwPositionen.Location = New System.Drawing.Point(13, 70)
        Me.lvwPositionen.Name = "lvwPositionen"
        Me.lvwPositionen.RowHeight = 16
        Me.lvwPositionen.Size = New System.Drawing.Size(828, 229)
        Me.lvwPositionen.MultiSelect = False
        Me.lvwPositionen.TabIndex = 0
        Me.lvwPositionen.UseCompatibleStateImageBehavior = False
        Me.lvwPositionen.View = System.Windows.Forms.View.Details
        '
        'txtBemerkung
        '
        Me.txtBemerkung.ControlHeight = 23
        Me.txtBemerkung.ActivateAutomaticHelp = True
        Me.txtBemerkung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtBemerkung.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtBemerkung.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtBemerkung.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txtBemerkung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtBemerkung.InputBackColor = System.Drawing.Color.White
        Me.txtBemerkung.Location = New System.Drawing.Point(378, 350)
        Me.txtBemerkung.Name = "txtBemerkung"
        Me.txtBemerkung.HighlightOnFocus = True
        Me.txtBemerkung.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtBemerkung.Size = New System.Drawing.Size(260, 23)
        Me.txtBemerkung.TabIndex = 6
        Me.txtBemerkung.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtBemerkung.Text = Nothing
        Me.txtBemerkung.TextDesc = "Bemerkung"
        Me.txtBemerkung.TextUnit = ""
        Me.txtBemerkung.TextValue = ""
        Me.txtBemerkung.WidthDesc = 150
        Me.txtBemerkung.WidthUnit = 0
        '
        'cboMwSt
        '
        Me.cboMwSt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cboMwSt.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cboMwSt.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.cboMwSt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMwSt.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cboMwSt.ForeColor = System.Drawing.Color.White
        Me.cboMwSt.FormattingEnabled = True
        Me.cboMwSt.Location = New System.Drawing.Point(183, 346)
        Me.cboMwSt.Name = "cboMwSt"
        Me.cboMwSt.Size = New System.Drawing.Size(189, 22)
        Me.cboMwSt.TabIndex = 8
        '
        'lblMwSt
        '
        Me.lblMwSt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMwSt.AutoSize = True
        Me.lblMwSt.BackColor = System.Drawing.Color.Transparent
        Me.lblMwSt.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblMwSt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblMwSt.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblMwSt.Location = New System.Drawing.Point(22, 354)
        Me.lblMwSt.Name = "lblMwSt"
        Me.lblMwSt.Size = New System.Drawing.Size(133, 14)
        Me.lblMwSt.TabIndex = 9
        Me.lblMwSt.LanguageKey = "MwSt.:"
        Me.lblMwSt.Text = "MwSt.:"
        '
        'txtPreis
        '
        Me.txtPreis.ControlHeight = 23
        Me.txtPreis.ActivateAutomaticHelp = True
        Me.txtPreis.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.txtPreis.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.txtPreis.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.txtPreis.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txtPreis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.txtPreis.InputBackColor = System.Drawing.Color.White
        Me.txtPreis.Location = New System.Drawing.Point(378, 315)
        Me.txtPreis.Name = "txtPreis"
        Me.txtPreis.HighlightOnFocus = True
        Me.txtPreis.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtPreis.Size = New System.Drawing.Size(290, 23)
        Me.txtPreis.TabIndex = 7
        Me.txtPreis.Text = ""
        Me.txtPreis.TextDesc = "Preis"
        Me.txtPreis.TextUnit = "€"
        Me.txtPreis.TextValue = "0,00"
        Me.txtPreis.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.txtPreis.WidthDesc = 150
        Me.txtPreis.WidthUnit = 30
        '
        'btnPreisUebernehmen
        '
        Me.btnPreisUebernehmen.ActivateAutomaticHelp = True
        Me.btnPreisUebernehmen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPreisUebernehmen.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnPreisUebernehmen.BackgroundImage = CType(resources.GetObject("btnPreisUebernehmen.BackgroundImage"), System.Drawing.Image)
        Me.btnPreisUebernehmen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnPreisUebernehmen.Enabled = False
        Me.btnPreisUebernehmen.ForeColor = System.Drawing.Color.White
        Me.btnPreisUebernehmen.Location = New System.Drawing.Point(659, 315)
        Me.btnPreisUebernehmen.Name = "btnPreisUebernehmen"
        Me.btnPreisUebernehmen.OverBackgroundImage = Nothing
        Me.btnPreisUebernehmen.PressedBackgroundImage = Nothing
        Me.btnPreisUebernehmen.SelectedBackgroundImage = Nothing
        Me.btnPreisUebernehmen.Size = New System.Drawing.Size(184, 23)
        Me.btnPreisUebernehmen.TabIndex = 10
        Me.btnPreisUebernehmen.Text = "Übernehmen"
        '
        'ucProduktgruppenfilter
        '
        Me.ucProduktgruppenfilter.ActivateAutomaticHelp = True
        Me.ucProduktgruppenfilter.Location = New System.Drawing.Point(22, 33)
        Me.ucProduktgruppenfilter.Name = "ucProduktgruppenfilter"
        Me.ucProduktgruppenfilter.Size = New System.Drawing.Size(330, 28)
        Me.ucProduktgruppenfilter.TabIndex = 12
        Me.ucProduktgruppenfilter.Text = Nothing
        '
        'btnHinzufuegen
        '
        Me.btnHinzufuegen.ActivateAutomaticHelp = True
        Me.btnHinzufuegen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnHinzufuegen.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnHinzufuegen.BackgroundImage = CType(resources.GetObject("btnHinzufuegen.BackgroundImage"), System.Drawing.Image)
        Me.btnHinzufuegen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnHinzufuegen.Enabled = False
        Me.btnHinzufuegen.ForeColor = System.Drawing.Color.White
        Me.btnHinzufuegen.Location = New System.Drawing.Point(22, 380)
        Me.btnHinzufuegen.Name = "btnHinzufuegen"
        Me.btnHinzufuegen.OverBackgroundImage = Nothing
        Me.btnHinzufuegen.PressedBackgroundImage = Nothing
        Me.btnHinzufuegen.SelectedBackgroundImage = Nothing
        Me.btnHinzufuegen.Size = New System.Drawing.Size(191, 23)
        Me.btnHinzufuegen.TabIndex = 23
        Me.btnHinzufuegen.Text = "Hinzufügen"
        '
        'ucArtikelsuche
        '
        Me.ucArtikelsuche.ActivateAutomaticHelp = True
        Me.ucArtikelsuche.Location = New System.Drawing.Point(513, 33)
        Me.ucArtikelsuche.Name = "ucArtikelsuche"
        Me.ucArtikelsuche.Size = New System.Drawing.Size(330, 28)
        Me.ucArtikelsuche.TabIndex = 11
        Me.ucArtikelsuche.Text = Nothing
        '
        'pnlBottom
        '
        Me.pnlBottom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBottom.BackColor = System.Drawing.Color.Silver
        Me.pnlBottom.Location = New System.Drawing.Point(0, 305)
        Me.pnlBottom.Name = "pnlBottom"
        Me.pnlBottom.Size = New System.Drawing.Size(853, 3)
        Me.pnlBottom.TabIndex = 24
        '
        'lblArtikel
        '
        Me.lblArtikel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblArtikel.BackColor = System.Drawing.Color.Transparent
        Me.lblArtikel.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblArtikel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblArtikel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblArtikel.Location = New System.Drawing.Point(22, 315)
        Me.lblArtikel.Name = "lblArtikel"
        Me.lblArtikel.Size = New System.Drawing.Size(350, 23)
        Me.lblArtikel.TabIndex = 25
        Me.lblArtikel.Text = Nothing
        '
        'btnEntfernen
        '
        Me.btnEntfernen.ActivateAutomaticHelp = True
        Me.btnEntfernen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEntfernen.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnEntfernen.BackgroundImage = CType(resources.GetObject("btnEntfernen.BackgroundImage"), System.Drawing.Image)
        Me.btnEntfernen.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnEntfernen.Enabled = False
        Me.btnEntfernen.ForeColor = System.Drawing.Color.White
        Me.btnEntfernen.Location = New System.Drawing.Point(219, 379)
        Me.btnEntfernen.Name = "btnEntfernen"
        Me.btnEntfernen.OverBackgroundImage = Nothing
        Me.btnEntfernen.PressedBackgroundImage = Nothing
        Me.btnEntfernen.SelectedBackgroundImage = Nothing
        Me.btnEntfernen.Size = New System.Drawing.Size(170, 23)
        Me.btnEntfernen.TabIndex = 26
        Me.btnEntfernen.Text = "Entfernen"
        Me.btnEntfernen.ToolTipText = "Markierte Position entfernen"
        '
        'FrmAngebotdaten
        '
        Me.ClientSize = New System.Drawing.Size(853, 430)
        Me.Controls.Add(Me.btnEntfernen)
        Me.Controls.Add(Me.lblArtikel)
        Me.Controls.Add(Me.pnlBottom)
        Me.Controls.Add(Me.ucProduktgruppenfilter)
        Me.Controls.Add(Me.ucArtikelsuche)
        Me.Controls.Add(Me.btnPreisUebernehmen)
        Me.Controls.Add(Me.lvwPositionen)
        Me.Controls.Add(Me.txtBemerkung)
        Me.Controls.Add(Me.txtPreis)
        Me.Controls.Add(Me.cboMwSt)
        Me.Controls.Add(Me.lblMwSt)
        Me.Controls.Add(Me.btnHinzufuegen)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(850, 380)
        Me.Name = "FrmAngebotdaten"
        Me.Controls.SetChildIndex(Me.btnHinzufuegen, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.lblMwSt, 0)
        Me.Controls.SetChildIndex(Me.cboMwSt, 0)
        Me.Controls.SetChildIndex(Me.txtPreis, 0)
        Me.Controls.SetChildIndex(Me.txtBemerkung, 0)
        Me.Controls.SetChildIndex(Me.lvwPositionen, 0)
        Me.Controls.SetChildIndex(Me.btnPreisUebernehmen, 0)
        Me.Controls.SetChildIndex(Me.ucArtikelsuche, 0)
        Me.Controls.SetChildIndex(Me.ucProduktgruppenfilter, 0)
        Me.Controls.SetChildIndex(Me.pnlBottom, 0)
        Me.Controls.SetChildIndex(Me.lblArtikel, 0)
        Me.Controls.SetChildIndex(Me.btnEntfernen, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lvwPositionen As Galnelio.Controls.ListView
    Friend WithEvents txtBemerkung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cboMwSt As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents lblMwSt As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtPreis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents btnPreisUebernehmen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ucProduktgruppenfilter As UserpartProduktgruppenfilter
    Friend WithEvents btnHinzufuegen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ucArtikelsuche As UserpartArtikelsuche
    Friend WithEvents pnlBottom As System.Windows.Forms.Panel
    Friend WithEvents lblArtikel As Galnelio.Controls.LabelLanguage
    Friend WithEvents btnEntfernen As Galnelio.Controls.ButtonLanguage

End Class
