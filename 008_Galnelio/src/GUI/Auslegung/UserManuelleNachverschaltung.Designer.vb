Namespace GUI.Auslegung
Partial Class UserManuelleNachverschaltung
    Inherits Galnelio.UserControl
    Implements Galnelio.Navigation.IControlUserMainFrame
    Implements Galnelio.Controls.IReloadable

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserManuelleNachverschaltung))
        Me.SprachumschaltungInfo1 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo2 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo3 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo4 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo5 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo6 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.GroupBoxLanguage1 = New Galnelio.Controls.GroupBoxLanguage
        Me.SprachumschaltungInfo7 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo8 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo9 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo10 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.btnMonteurNachverschaltungReset = New Galnelio.Controls.ButtonLanguage
        Me.btnMonteurNachverschaltung = New Galnelio.Controls.ButtonLanguage
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.lstModule = New Galnelio.Controls.ListView
        Me.btnSucheStringspeicher = New Galnelio.Controls.ButtonLanguage
        Me.btnSucheStringverschaltung = New Galnelio.Controls.ButtonLanguage
        Me.lstModuleSortierenNachNachverschaltung = New Galnelio.Controls.ListView
        Me.lblModulparameter = New Galnelio.Controls.LabelLanguage
        Me.SprachumschaltungInfo11 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo12 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.lblHinweis = New Galnelio.Controls.LabelLanguage
        Me.btnSucheStrings = New Galnelio.Controls.ButtonLanguage
        Me.btnNeuStart = New Galnelio.Controls.ButtonLanguage
        Me.GroupBoxLanguage2 = New Galnelio.Controls.GroupBoxLanguage
        Me.GroupBoxLanguage3 = New Galnelio.Controls.GroupBoxLanguage
        Me.SprachumschaltungInfo13 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo14 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo15 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo16 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo17 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SprachumschaltungInfo18 = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.GroupBoxLanguage1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBoxLanguage2.SuspendLayout()
        Me.GroupBoxLanguage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SprachumschaltungInfo1
        '
        Me.SprachumschaltungInfo1.AllowDrop = True
        Me.SprachumschaltungInfo1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo1.Location = New System.Drawing.Point(241, 40)
        Me.SprachumschaltungInfo1.Name = "SprachumschaltungInfo1"
        Me.SprachumschaltungInfo1.Size = New System.Drawing.Size(244, 23)
        Me.SprachumschaltungInfo1.TabIndex = 59
        Me.SprachumschaltungInfo1.Text = Nothing
        Me.SprachumschaltungInfo1.TextDescription = "labelLanguage1"
        Me.SprachumschaltungInfo1.TextUnit = "labelLanguage2"
        Me.SprachumschaltungInfo1.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo1.ToolTipText = "labelLanguage4"
        Me.SprachumschaltungInfo1.WidthDescription = 110
        Me.SprachumschaltungInfo1.WidthValue = 80
        '
        'SprachumschaltungInfo2
        '
        Me.SprachumschaltungInfo2.AllowDrop = True
        Me.SprachumschaltungInfo2.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo2.Location = New System.Drawing.Point(11, 19)
        Me.SprachumschaltungInfo2.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.SprachumschaltungInfo2.Name = "SprachumschaltungInfo2"
        Me.SprachumschaltungInfo2.Size = New System.Drawing.Size(224, 23)
        Me.SprachumschaltungInfo2.TabIndex = 57
        Me.SprachumschaltungInfo2.Text = Nothing
        Me.SprachumschaltungInfo2.TextDescription = "labelLanguage5"
        Me.SprachumschaltungInfo2.TextUnit = "labelLanguage6"
        Me.SprachumschaltungInfo2.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo2.ToolTipText = "labelLanguage7"
        Me.SprachumschaltungInfo2.WidthDescription = 120
        Me.SprachumschaltungInfo2.WidthValue = 50
        '
        'SprachumschaltungInfo3
        '
        Me.SprachumschaltungInfo3.AllowDrop = True
        Me.SprachumschaltungInfo3.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo3.Location = New System.Drawing.Point(11, 40)
        Me.SprachumschaltungInfo3.Name = "SprachumschaltungInfo3"
        Me.SprachumschaltungInfo3.Size = New System.Drawing.Size(224, 23)
        Me.SprachumschaltungInfo3.TabIndex = 60
        Me.SprachumschaltungInfo3.Text = Nothing
        Me.SprachumschaltungInfo3.TextDescription = "labelLanguage8"
        Me.SprachumschaltungInfo3.TextUnit = "labelLanguage6"
        Me.SprachumschaltungInfo3.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo3.ToolTipText = "labelLanguage4"
        Me.SprachumschaltungInfo3.WidthDescription = 120
        Me.SprachumschaltungInfo3.WidthValue = 50
        '
        'SprachumschaltungInfo4
        '
        Me.SprachumschaltungInfo4.AllowDrop = True
        Me.SprachumschaltungInfo4.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo4.Location = New System.Drawing.Point(511, 40)
        Me.SprachumschaltungInfo4.Name = "SprachumschaltungInfo4"
        Me.SprachumschaltungInfo4.Size = New System.Drawing.Size(264, 23)
        Me.SprachumschaltungInfo4.TabIndex = 61
        Me.SprachumschaltungInfo4.Text = Nothing
        Me.SprachumschaltungInfo4.TextDescription = "labelLanguage9"
        Me.SprachumschaltungInfo4.TextUnit = "labelLanguage10"
        Me.SprachumschaltungInfo4.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo4.ToolTipText = "labelLanguage7"
        Me.SprachumschaltungInfo4.WidthDescription = 130
        Me.SprachumschaltungInfo4.WidthUnit = 60
        Me.SprachumschaltungInfo4.WidthValue = 70
        '
        'SprachumschaltungInfo5
        '
        Me.SprachumschaltungInfo5.AllowDrop = True
        Me.SprachumschaltungInfo5.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo5.Location = New System.Drawing.Point(241, 19)
        Me.SprachumschaltungInfo5.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.SprachumschaltungInfo5.Name = "SprachumschaltungInfo5"
        Me.SprachumschaltungInfo5.Size = New System.Drawing.Size(254, 23)
        Me.SprachumschaltungInfo5.TabIndex = 58
        Me.SprachumschaltungInfo5.Text = Nothing
        Me.SprachumschaltungInfo5.TextDescription = "labelLanguage11"
        Me.SprachumschaltungInfo5.TextUnit = "labelLanguage12"
        Me.SprachumschaltungInfo5.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo5.ToolTipText = "labelLanguage7"
        Me.SprachumschaltungInfo5.WidthDescription = 110
        Me.SprachumschaltungInfo5.WidthUnit = 70
        Me.SprachumschaltungInfo5.WidthValue = 70
        '
        'SprachumschaltungInfo6
        '
        Me.SprachumschaltungInfo6.AllowDrop = True
        Me.SprachumschaltungInfo6.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo6.Location = New System.Drawing.Point(511, 19)
        Me.SprachumschaltungInfo6.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.SprachumschaltungInfo6.Name = "SprachumschaltungInfo6"
        Me.SprachumschaltungInfo6.Size = New System.Drawing.Size(254, 23)
        Me.SprachumschaltungInfo6.TabIndex = 62
        Me.SprachumschaltungInfo6.Text = Nothing
        Me.SprachumschaltungInfo6.TextDescription = "labelLanguage13"
        Me.SprachumschaltungInfo6.TextUnit = "labelLanguage10"
        Me.SprachumschaltungInfo6.TextValue = "labelLanguage7"
        Me.SprachumschaltungInfo6.ToolTipText = "labelLanguage7"
        Me.SprachumschaltungInfo6.WidthDescription = 130
        Me.SprachumschaltungInfo6.WidthValue = 70
        '
        'GroupBoxLanguage1
        '
        Me.GroupBoxLanguage1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxLanguage1.AutoSize = True
        Me.GroupBoxLanguage1.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.GroupBoxLanguage1.Controls.Add(Me.lblHinweis)
        Me.GroupBoxLanguage1.Controls.Add(Me.SprachumschaltungInfo12)
        Me.GroupBoxLanguage1.Controls.Add(Me.SprachumschaltungInfo11)
        Me.GroupBoxLanguage1.Controls.Add(Me.SplitContainer1)
        Me.GroupBoxLanguage1.Controls.Add(Me.btnMonteurNachverschaltung)
        Me.GroupBoxLanguage1.Controls.Add(Me.btnMonteurNachverschaltungReset)
        Me.GroupBoxLanguage1.Controls.Add(Me.SprachumschaltungInfo10)
        Me.GroupBoxLanguage1.Controls.Add(Me.SprachumschaltungInfo9)
        Me.GroupBoxLanguage1.Controls.Add(Me.SprachumschaltungInfo8)
        Me.GroupBoxLanguage1.Controls.Add(Me.SprachumschaltungInfo7)
        Me.GroupBoxLanguage1.Expandable = False
        Me.GroupBoxLanguage1.Location = New System.Drawing.Point(0, 150)
        Me.GroupBoxLanguage1.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBoxLanguage1.Name = "GroupBoxLanguage1"
        Me.GroupBoxLanguage1.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.GroupBoxLanguage1.Size = New System.Drawing.Size(933, 355)
        Me.GroupBoxLanguage1.TabIndex = 43
        Me.GroupBoxLanguage1.Text = "labelLanguage14"
        '
        'SprachumschaltungInfo7
        '
        Me.SprachumschaltungInfo7.AllowDrop = True
        Me.SprachumschaltungInfo7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SprachumschaltungInfo7.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo7.Location = New System.Drawing.Point(851, 289)
        Me.SprachumschaltungInfo7.Name = "SprachumschaltungInfo7"
        Me.SprachumschaltungInfo7.Size = New System.Drawing.Size(14, 23)
        Me.SprachumschaltungInfo7.TabIndex = 63
        Me.SprachumschaltungInfo7.Text = Nothing
        Me.SprachumschaltungInfo7.TextDescription = "labelLanguage8"
        Me.SprachumschaltungInfo7.TextUnit = "labelLanguage6"
        Me.SprachumschaltungInfo7.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo7.ToolTipText = "labelLanguage4"
        Me.SprachumschaltungInfo7.Visible = False
        Me.SprachumschaltungInfo7.WidthDescription = 5
        Me.SprachumschaltungInfo7.WidthUnit = 0
        Me.SprachumschaltungInfo7.WidthValue = 5
        '
        'SprachumschaltungInfo8
        '
        Me.SprachumschaltungInfo8.AllowDrop = True
        Me.SprachumschaltungInfo8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SprachumschaltungInfo8.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo8.Location = New System.Drawing.Point(874, 305)
        Me.SprachumschaltungInfo8.Name = "SprachumschaltungInfo8"
        Me.SprachumschaltungInfo8.Size = New System.Drawing.Size(8, 23)
        Me.SprachumschaltungInfo8.TabIndex = 1
        Me.SprachumschaltungInfo8.Text = Nothing
        Me.SprachumschaltungInfo8.TextDescription = "labelLanguage15"
        Me.SprachumschaltungInfo8.TextUnit = "labelLanguage16"
        Me.SprachumschaltungInfo8.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo8.ToolTipText = "labelLanguage4"
        Me.SprachumschaltungInfo8.Visible = False
        Me.SprachumschaltungInfo8.WidthDescription = 2
        Me.SprachumschaltungInfo8.WidthUnit = 0
        Me.SprachumschaltungInfo8.WidthValue = 2
        '
        'SprachumschaltungInfo9
        '
        Me.SprachumschaltungInfo9.AllowDrop = True
        Me.SprachumschaltungInfo9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SprachumschaltungInfo9.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo9.Location = New System.Drawing.Point(888, 289)
        Me.SprachumschaltungInfo9.Name = "SprachumschaltungInfo9"
        Me.SprachumschaltungInfo9.Size = New System.Drawing.Size(8, 23)
        Me.SprachumschaltungInfo9.TabIndex = 3
        Me.SprachumschaltungInfo9.Text = Nothing
        Me.SprachumschaltungInfo9.TextDescription = "labelLanguage17"
        Me.SprachumschaltungInfo9.TextUnit = "labelLanguage18"
        Me.SprachumschaltungInfo9.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo9.ToolTipText = "labelLanguage4"
        Me.SprachumschaltungInfo9.Visible = False
        Me.SprachumschaltungInfo9.WidthDescription = 2
        Me.SprachumschaltungInfo9.WidthUnit = 0
        Me.SprachumschaltungInfo9.WidthValue = 2
        '
        'SprachumschaltungInfo10
        '
        Me.SprachumschaltungInfo10.AllowDrop = True
        Me.SprachumschaltungInfo10.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SprachumschaltungInfo10.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo10.Location = New System.Drawing.Point(851, 318)
        Me.SprachumschaltungInfo10.Name = "SprachumschaltungInfo10"
        Me.SprachumschaltungInfo10.Size = New System.Drawing.Size(8, 23)
        Me.SprachumschaltungInfo10.TabIndex = 0
        Me.SprachumschaltungInfo10.Text = "labelLanguage19"
        Me.SprachumschaltungInfo10.TextDescription = "labelLanguage20"
        Me.SprachumschaltungInfo10.TextUnit = "labelLanguage16"
        Me.SprachumschaltungInfo10.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo10.ToolTipText = "labelLanguage4"
        Me.SprachumschaltungInfo10.Visible = False
        Me.SprachumschaltungInfo10.WidthDescription = 2
        Me.SprachumschaltungInfo10.WidthUnit = 0
        Me.SprachumschaltungInfo10.WidthValue = 2
        '
        'btnMonteurNachverschaltungReset
        '
        Me.btnMonteurNachverschaltungReset.AllowDrop = True
        Me.btnMonteurNachverschaltungReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMonteurNachverschaltungReset.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnMonteurNachverschaltungReset.BackgroundImage = CType(resources.GetObject("btnMonteurNachverschaltungReset.BackgroundImage"), System.Drawing.Image)
        Me.btnMonteurNachverschaltungReset.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMonteurNachverschaltungReset.FocusBorder = False
        Me.btnMonteurNachverschaltungReset.ForeColor = System.Drawing.Color.White
        Me.btnMonteurNachverschaltungReset.Location = New System.Drawing.Point(252, 326)
        Me.btnMonteurNachverschaltungReset.Name = "btnMonteurNachverschaltungReset"
        Me.btnMonteurNachverschaltungReset.PictureDisabled = Nothing
        Me.btnMonteurNachverschaltungReset.PictureMouseOver = Nothing
        Me.btnMonteurNachverschaltungReset.PicturePressed = Nothing
        Me.btnMonteurNachverschaltungReset.Size = New System.Drawing.Size(196, 23)
        Me.btnMonteurNachverschaltungReset.TabIndex = 6
        Me.btnMonteurNachverschaltungReset.Text = "labelLanguage21"
        '
        'btnMonteurNachverschaltung
        '
        Me.btnMonteurNachverschaltung.AllowDrop = True
        Me.btnMonteurNachverschaltung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnMonteurNachverschaltung.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnMonteurNachverschaltung.BackgroundImage = CType(resources.GetObject("btnMonteurNachverschaltung.BackgroundImage"), System.Drawing.Image)
        Me.btnMonteurNachverschaltung.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMonteurNachverschaltung.FocusBorder = False
        Me.btnMonteurNachverschaltung.ForeColor = System.Drawing.Color.White
        Me.btnMonteurNachverschaltung.Location = New System.Drawing.Point(11, 326)
        Me.btnMonteurNachverschaltung.Name = "btnMonteurNachverschaltung"
        Me.btnMonteurNachverschaltung.PictureDisabled = Nothing
        Me.btnMonteurNachverschaltung.PictureMouseOver = Nothing
        Me.btnMonteurNachverschaltung.PicturePressed = Nothing
        Me.btnMonteurNachverschaltung.Size = New System.Drawing.Size(235, 23)
        Me.btnMonteurNachverschaltung.TabIndex = 9
        Me.btnMonteurNachverschaltung.Text = "labelLanguage22"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(130, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.SplitContainer1.Location = New System.Drawing.Point(3, 25)
        Me.SplitContainer1.MinimumSize = New System.Drawing.Size(500, 150)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lstModule)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSucheStringspeicher)
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnSucheStringverschaltung)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lstModuleSortierenNachNachverschaltung)
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblModulparameter)
        Me.SplitContainer1.Size = New System.Drawing.Size(927, 264)
        Me.SplitContainer1.SplitterDistance = 133
        Me.SplitContainer1.SplitterWidth = 3
        Me.SplitContainer1.TabIndex = 8
        '
        'lstModule
        '
        Me.lstModule.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstModule.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.lstModule.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.lstModule.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lstModule.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lstModule.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lstModule.FullRowSelect = True
        Me.lstModule.GridLines = True
        Me.lstModule.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstModule.Location = New System.Drawing.Point(11, 3)
        Me.lstModule.MinimumSize = New System.Drawing.Size(500, 70)
        Me.lstModule.MultiSelect = False
        Me.lstModule.Name = "lstModule"
        Me.lstModule.RowHeight = 16
        Me.lstModule.Size = New System.Drawing.Size(903, 93)
        Me.lstModule.Sortable = False
        Me.lstModule.TabIndex = 2
        Me.lstModule.UseCompatibleStateImageBehavior = False
        Me.lstModule.View = System.Windows.Forms.View.Details
        '
        'btnSucheStringspeicher
        '
        Me.btnSucheStringspeicher.AllowDrop = True
        Me.btnSucheStringspeicher.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSucheStringspeicher.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnSucheStringspeicher.BackgroundImage = CType(resources.GetObject("btnSucheStringspeicher.BackgroundImage"), System.Drawing.Image)
        Me.btnSucheStringspeicher.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSucheStringspeicher.FocusBorder = False
        Me.btnSucheStringspeicher.ForeColor = System.Drawing.Color.White
        Me.btnSucheStringspeicher.Location = New System.Drawing.Point(177, 103)
        Me.btnSucheStringspeicher.Name = "btnSucheStringspeicher"
        Me.btnSucheStringspeicher.PictureDisabled = Nothing
        Me.btnSucheStringspeicher.PictureMouseOver = Nothing
        Me.btnSucheStringspeicher.PicturePressed = Nothing
        Me.btnSucheStringspeicher.Size = New System.Drawing.Size(138, 23)
        Me.btnSucheStringspeicher.TabIndex = 5
        Me.btnSucheStringspeicher.Text = "labelLanguage23"
        '
        'btnSucheStringverschaltung
        '
        Me.btnSucheStringverschaltung.AllowDrop = True
        Me.btnSucheStringverschaltung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSucheStringverschaltung.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnSucheStringverschaltung.BackgroundImage = CType(resources.GetObject("btnSucheStringverschaltung.BackgroundImage"), System.Drawing.Image)
        Me.btnSucheStringverschaltung.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSucheStringverschaltung.FocusBorder = False
        Me.btnSucheStringverschaltung.ForeColor = System.Drawing.Color.White
        Me.btnSucheStringverschaltung.Location = New System.Drawing.Point(11, 103)
        Me.btnSucheStringverschaltung.Name = "btnSucheStringverschaltung"
        Me.btnSucheStringverschaltung.PictureDisabled = Nothing
        Me.btnSucheStringverschaltung.PictureMouseOver = Nothing
        Me.btnSucheStringverschaltung.PicturePressed = Nothing
        Me.btnSucheStringverschaltung.Size = New System.Drawing.Size(160, 23)
        Me.btnSucheStringverschaltung.TabIndex = 3
        Me.btnSucheStringverschaltung.Text = "labelLanguage24"
        '
        'lstModuleSortierenNachNachverschaltung
        '
        Me.lstModuleSortierenNachNachverschaltung.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstModuleSortierenNachNachverschaltung.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.lstModuleSortierenNachNachverschaltung.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.lstModuleSortierenNachNachverschaltung.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lstModuleSortierenNachNachverschaltung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lstModuleSortierenNachNachverschaltung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lstModuleSortierenNachNachverschaltung.FullRowSelect = True
        Me.lstModuleSortierenNachNachverschaltung.GridLines = True
        Me.lstModuleSortierenNachNachverschaltung.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstModuleSortierenNachNachverschaltung.Location = New System.Drawing.Point(11, 21)
        Me.lstModuleSortierenNachNachverschaltung.MinimumSize = New System.Drawing.Size(500, 70)
        Me.lstModuleSortierenNachNachverschaltung.MultiSelect = False
        Me.lstModuleSortierenNachNachverschaltung.Name = "lstModuleSortierenNachNachverschaltung"
        Me.lstModuleSortierenNachNachverschaltung.RowHeight = 16
        Me.lstModuleSortierenNachNachverschaltung.Size = New System.Drawing.Size(903, 95)
        Me.lstModuleSortierenNachNachverschaltung.Sortable = False
        Me.lstModuleSortierenNachNachverschaltung.TabIndex = 7
        Me.lstModuleSortierenNachNachverschaltung.UseCompatibleStateImageBehavior = False
        Me.lstModuleSortierenNachNachverschaltung.View = System.Windows.Forms.View.Details
        '
        'lblModulparameter
        '
        Me.lblModulparameter.AutoSize = True
        Me.lblModulparameter.BackColor = System.Drawing.Color.Transparent
        Me.lblModulparameter.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblModulparameter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblModulparameter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblModulparameter.Location = New System.Drawing.Point(11, 5)
        Me.lblModulparameter.Name = "lblModulparameter"
        Me.lblModulparameter.Size = New System.Drawing.Size(127, 19)
        Me.lblModulparameter.TabIndex = 2
        Me.lblModulparameter.Text = "labelLanguage25"
        Me.lblModulparameter.TextDefault = "labelLanguage25"
        Me.lblModulparameter.UseCompatibleTextRendering = True
        '
        'SprachumschaltungInfo11
        '
        Me.SprachumschaltungInfo11.AllowDrop = True
        Me.SprachumschaltungInfo11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SprachumschaltungInfo11.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo11.Location = New System.Drawing.Point(131, 260)
        Me.SprachumschaltungInfo11.Name = "SprachumschaltungInfo11"
        Me.SprachumschaltungInfo11.Size = New System.Drawing.Size(8, 23)
        Me.SprachumschaltungInfo11.TabIndex = 2
        Me.SprachumschaltungInfo11.Text = Nothing
        Me.SprachumschaltungInfo11.TextDescription = "labelLanguage26"
        Me.SprachumschaltungInfo11.TextUnit = "labelLanguage16"
        Me.SprachumschaltungInfo11.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo11.ToolTipText = "labelLanguage4"
        Me.SprachumschaltungInfo11.Visible = False
        Me.SprachumschaltungInfo11.WidthDescription = 2
        Me.SprachumschaltungInfo11.WidthUnit = 0
        Me.SprachumschaltungInfo11.WidthValue = 2
        '
        'SprachumschaltungInfo12
        '
        Me.SprachumschaltungInfo12.AllowDrop = True
        Me.SprachumschaltungInfo12.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SprachumschaltungInfo12.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo12.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo12.Location = New System.Drawing.Point(888, 318)
        Me.SprachumschaltungInfo12.Name = "SprachumschaltungInfo12"
        Me.SprachumschaltungInfo12.Size = New System.Drawing.Size(8, 23)
        Me.SprachumschaltungInfo12.TabIndex = 4
        Me.SprachumschaltungInfo12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.SprachumschaltungInfo12.Text = "labelLanguage27"
        Me.SprachumschaltungInfo12.TextDescription = ""
        Me.SprachumschaltungInfo12.TextUnit = ""
        Me.SprachumschaltungInfo12.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo12.ToolTipText = "labelLanguage28"
        Me.SprachumschaltungInfo12.Visible = False
        Me.SprachumschaltungInfo12.WidthDescription = 2
        Me.SprachumschaltungInfo12.WidthUnit = 0
        Me.SprachumschaltungInfo12.WidthValue = 2
        '
        'lblHinweis
        '
        Me.lblHinweis.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblHinweis.BackColor = System.Drawing.Color.Transparent
        Me.lblHinweis.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblHinweis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblHinweis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblHinweis.Location = New System.Drawing.Point(11, 292)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(871, 31)
        Me.lblHinweis.TabIndex = 4
        Me.lblHinweis.Text = "labelLanguage19"
        Me.lblHinweis.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.lblHinweis.TextDefault = "labelLanguage19"
        Me.lblHinweis.UseCompatibleTextRendering = True
        '
        'btnSucheStrings
        '
        Me.btnSucheStrings.AllowDrop = True
        Me.btnSucheStrings.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSucheStrings.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnSucheStrings.BackgroundImage = CType(resources.GetObject("btnSucheStrings.BackgroundImage"), System.Drawing.Image)
        Me.btnSucheStrings.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSucheStrings.FocusBorder = False
        Me.btnSucheStrings.ForeColor = System.Drawing.Color.White
        Me.btnSucheStrings.Location = New System.Drawing.Point(710, 0)
        Me.btnSucheStrings.Name = "btnSucheStrings"
        Me.btnSucheStrings.PictureDisabled = Nothing
        Me.btnSucheStrings.PictureMouseOver = Nothing
        Me.btnSucheStrings.PicturePressed = Nothing
        Me.btnSucheStrings.Size = New System.Drawing.Size(19, 19)
        Me.btnSucheStrings.TabIndex = 5
        Me.btnSucheStrings.Text = "labelLanguage29"
        '
        'btnNeuStart
        '
        Me.btnNeuStart.AllowDrop = True
        Me.btnNeuStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNeuStart.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnNeuStart.BackgroundImage = CType(resources.GetObject("btnNeuStart.BackgroundImage"), System.Drawing.Image)
        Me.btnNeuStart.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnNeuStart.FocusBorder = False
        Me.btnNeuStart.ForeColor = System.Drawing.Color.White
        Me.btnNeuStart.Location = New System.Drawing.Point(710, 0)
        Me.btnNeuStart.Name = "btnNeuStart"
        Me.btnNeuStart.PictureDisabled = Nothing
        Me.btnNeuStart.PictureMouseOver = Nothing
        Me.btnNeuStart.PicturePressed = Nothing
        Me.btnNeuStart.Size = New System.Drawing.Size(19, 19)
        Me.btnNeuStart.TabIndex = 5
        Me.btnNeuStart.Text = "labelLanguage29"
        '
        'GroupBoxLanguage2
        '
        Me.GroupBoxLanguage2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxLanguage2.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.GroupBoxLanguage2.Controls.Add(Me.btnNeuStart)
        Me.GroupBoxLanguage2.Controls.Add(Me.SprachumschaltungInfo6)
        Me.GroupBoxLanguage2.Controls.Add(Me.SprachumschaltungInfo5)
        Me.GroupBoxLanguage2.Controls.Add(Me.SprachumschaltungInfo4)
        Me.GroupBoxLanguage2.Controls.Add(Me.SprachumschaltungInfo3)
        Me.GroupBoxLanguage2.Controls.Add(Me.SprachumschaltungInfo2)
        Me.GroupBoxLanguage2.Controls.Add(Me.SprachumschaltungInfo1)
        Me.GroupBoxLanguage2.Expandable = True
        Me.GroupBoxLanguage2.Location = New System.Drawing.Point(0, 75)
        Me.GroupBoxLanguage2.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBoxLanguage2.Name = "GroupBoxLanguage2"
        Me.GroupBoxLanguage2.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.GroupBoxLanguage2.Size = New System.Drawing.Size(933, 66)
        Me.GroupBoxLanguage2.TabIndex = 52
        Me.GroupBoxLanguage2.Text = "labelLanguage30"
        '
        'GroupBoxLanguage3
        '
        Me.GroupBoxLanguage3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBoxLanguage3.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.GroupBoxLanguage3.Controls.Add(Me.btnSucheStrings)
        Me.GroupBoxLanguage3.Controls.Add(Me.SprachumschaltungInfo18)
        Me.GroupBoxLanguage3.Controls.Add(Me.SprachumschaltungInfo17)
        Me.GroupBoxLanguage3.Controls.Add(Me.SprachumschaltungInfo16)
        Me.GroupBoxLanguage3.Controls.Add(Me.SprachumschaltungInfo15)
        Me.GroupBoxLanguage3.Controls.Add(Me.SprachumschaltungInfo14)
        Me.GroupBoxLanguage3.Controls.Add(Me.SprachumschaltungInfo13)
        Me.GroupBoxLanguage3.Expandable = True
        Me.GroupBoxLanguage3.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxLanguage3.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBoxLanguage3.Name = "GroupBoxLanguage3"
        Me.GroupBoxLanguage3.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.GroupBoxLanguage3.Size = New System.Drawing.Size(933, 66)
        Me.GroupBoxLanguage3.TabIndex = 42
        Me.GroupBoxLanguage3.Text = "labelLanguage31"
        '
        'SprachumschaltungInfo13
        '
        Me.SprachumschaltungInfo13.AllowDrop = True
        Me.SprachumschaltungInfo13.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo13.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo13.Location = New System.Drawing.Point(241, 40)
        Me.SprachumschaltungInfo13.Name = "SprachumschaltungInfo13"
        Me.SprachumschaltungInfo13.Size = New System.Drawing.Size(244, 23)
        Me.SprachumschaltungInfo13.TabIndex = 49
        Me.SprachumschaltungInfo13.Text = Nothing
        Me.SprachumschaltungInfo13.TextDescription = "labelLanguage1"
        Me.SprachumschaltungInfo13.TextUnit = "labelLanguage2"
        Me.SprachumschaltungInfo13.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo13.ToolTipText = "labelLanguage4"
        Me.SprachumschaltungInfo13.WidthDescription = 110
        Me.SprachumschaltungInfo13.WidthValue = 80
        '
        'SprachumschaltungInfo14
        '
        Me.SprachumschaltungInfo14.AllowDrop = True
        Me.SprachumschaltungInfo14.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo14.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo14.Location = New System.Drawing.Point(11, 19)
        Me.SprachumschaltungInfo14.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.SprachumschaltungInfo14.Name = "SprachumschaltungInfo14"
        Me.SprachumschaltungInfo14.Size = New System.Drawing.Size(224, 23)
        Me.SprachumschaltungInfo14.TabIndex = 47
        Me.SprachumschaltungInfo14.Text = Nothing
        Me.SprachumschaltungInfo14.TextDescription = "labelLanguage5"
        Me.SprachumschaltungInfo14.TextUnit = "labelLanguage6"
        Me.SprachumschaltungInfo14.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo14.ToolTipText = "labelLanguage7"
        Me.SprachumschaltungInfo14.WidthDescription = 120
        Me.SprachumschaltungInfo14.WidthValue = 50
        '
        'SprachumschaltungInfo15
        '
        Me.SprachumschaltungInfo15.AllowDrop = True
        Me.SprachumschaltungInfo15.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo15.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo15.Location = New System.Drawing.Point(241, 19)
        Me.SprachumschaltungInfo15.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.SprachumschaltungInfo15.Name = "SprachumschaltungInfo15"
        Me.SprachumschaltungInfo15.Size = New System.Drawing.Size(264, 23)
        Me.SprachumschaltungInfo15.TabIndex = 48
        Me.SprachumschaltungInfo15.Text = Nothing
        Me.SprachumschaltungInfo15.TextDescription = "labelLanguage11"
        Me.SprachumschaltungInfo15.TextUnit = "labelLanguage12"
        Me.SprachumschaltungInfo15.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo15.ToolTipText = "labelLanguage7"
        Me.SprachumschaltungInfo15.WidthDescription = 110
        Me.SprachumschaltungInfo15.WidthUnit = 70
        Me.SprachumschaltungInfo15.WidthValue = 80
        '
        'SprachumschaltungInfo16
        '
        Me.SprachumschaltungInfo16.AllowDrop = True
        Me.SprachumschaltungInfo16.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo16.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo16.Location = New System.Drawing.Point(11, 40)
        Me.SprachumschaltungInfo16.Name = "SprachumschaltungInfo16"
        Me.SprachumschaltungInfo16.Size = New System.Drawing.Size(224, 23)
        Me.SprachumschaltungInfo16.TabIndex = 50
        Me.SprachumschaltungInfo16.Text = Nothing
        Me.SprachumschaltungInfo16.TextDescription = "labelLanguage8"
        Me.SprachumschaltungInfo16.TextUnit = "labelLanguage6"
        Me.SprachumschaltungInfo16.TextValue = "labelLanguage3"
        Me.SprachumschaltungInfo16.ToolTipText = "labelLanguage4"
        Me.SprachumschaltungInfo16.WidthDescription = 120
        Me.SprachumschaltungInfo16.WidthValue = 50
        '
        'SprachumschaltungInfo17
        '
        Me.SprachumschaltungInfo17.AllowDrop = True
        Me.SprachumschaltungInfo17.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo17.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo17.Location = New System.Drawing.Point(511, 40)
        Me.SprachumschaltungInfo17.Name = "SprachumschaltungInfo17"
        Me.SprachumschaltungInfo17.Size = New System.Drawing.Size(264, 23)
        Me.SprachumschaltungInfo17.TabIndex = 51
        Me.SprachumschaltungInfo17.Text = Nothing
        Me.SprachumschaltungInfo17.TextDescription = "labelLanguage9"
        Me.SprachumschaltungInfo17.TextUnit = "labelLanguage10"
        Me.SprachumschaltungInfo17.TextValue = "labelLanguage7"
        Me.SprachumschaltungInfo17.ToolTipText = "labelLanguage7"
        Me.SprachumschaltungInfo17.WidthDescription = 130
        Me.SprachumschaltungInfo17.WidthUnit = 60
        Me.SprachumschaltungInfo17.WidthValue = 70
        '
        'SprachumschaltungInfo18
        '
        Me.SprachumschaltungInfo18.AllowDrop = True
        Me.SprachumschaltungInfo18.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.SprachumschaltungInfo18.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.SprachumschaltungInfo18.Location = New System.Drawing.Point(511, 19)
        Me.SprachumschaltungInfo18.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.SprachumschaltungInfo18.Name = "SprachumschaltungInfo18"
        Me.SprachumschaltungInfo18.Size = New System.Drawing.Size(254, 23)
        Me.SprachumschaltungInfo18.TabIndex = 52
        Me.SprachumschaltungInfo18.Text = Nothing
        Me.SprachumschaltungInfo18.TextDescription = "labelLanguage13"
        Me.SprachumschaltungInfo18.TextUnit = "labelLanguage10"
        Me.SprachumschaltungInfo18.TextValue = "labelLanguage7"
        Me.SprachumschaltungInfo18.ToolTipText = "labelLanguage7"
        Me.SprachumschaltungInfo18.WidthDescription = 130
        Me.SprachumschaltungInfo18.WidthValue = 70
        '
        'UserManuelleNachverschaltung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBoxLanguage2)
        Me.Controls.Add(Me.GroupBoxLanguage3)
        Me.Controls.Add(Me.GroupBoxLanguage1)
        Me.Name = "UserManuelleNachverschaltung"
        Me.Size = New System.Drawing.Size(933, 505)
        Me.Text = "labelLanguage32"
        Me.GroupBoxLanguage1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBoxLanguage2.ResumeLayout(False)
        Me.GroupBoxLanguage3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents SprachumschaltungInfo1 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo2 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo3 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo4 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo5 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo6 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents GroupBoxLanguage1 As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents SprachumschaltungInfo7 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo8 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo9 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo10 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents btnMonteurNachverschaltungReset As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnMonteurNachverschaltung As Galnelio.Controls.ButtonLanguage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lstModule As Galnelio.Controls.ListView
    Friend WithEvents btnSucheStringspeicher As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnSucheStringverschaltung As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lstModuleSortierenNachNachverschaltung As Galnelio.Controls.ListView
    Friend WithEvents lblModulparameter As Galnelio.Controls.LabelLanguage
    Friend WithEvents SprachumschaltungInfo11 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo12 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents lblHinweis As Galnelio.Controls.LabelLanguage
    Friend WithEvents btnSucheStrings As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btnNeuStart As Galnelio.Controls.ButtonLanguage
    Friend WithEvents GroupBoxLanguage2 As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents GroupBoxLanguage3 As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents SprachumschaltungInfo13 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo14 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo15 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo16 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo17 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents SprachumschaltungInfo18 As Galnelio.Controls.LabelDescriptionValueUnitLanguage
End Class

End Namespace
