Partial Class FrmAusdruckErweiterung
    Inherits FrmBase

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAusdruckErweiterung))
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.tlpGruppe2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TboGruppe2_8 = New Galnelio.Controls.TextBox()
        Me.TboGruppe2_7 = New Galnelio.Controls.TextBox()
        Me.TboGruppe2_6 = New Galnelio.Controls.TextBox()
        Me.TboGruppe2_5 = New Galnelio.Controls.TextBox()
        Me.TboGruppe2_4 = New Galnelio.Controls.TextBox()
        Me.TboGruppe2_3 = New Galnelio.Controls.TextBox()
        Me.TboGruppe2_2 = New Galnelio.Controls.TextBox()
        Me.ButGruppe2_8 = New Galnelio.Controls.ButtonLanguage()
        Me.ButGruppe2_7 = New Galnelio.Controls.ButtonLanguage()
        Me.ButGruppe2_6 = New Galnelio.Controls.ButtonLanguage()
        Me.ButGruppe2_5 = New Galnelio.Controls.ButtonLanguage()
        Me.ButGruppe2_4 = New Galnelio.Controls.ButtonLanguage()
        Me.ButGruppe2_3 = New Galnelio.Controls.ButtonLanguage()
        Me.ButGruppe2_2 = New Galnelio.Controls.ButtonLanguage()
        Me.PicGruppe2_1 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe2_8 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe2_7 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe2_6 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe2_5 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe2_4 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe2_3 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe2_2 = New Galnelio.Controls.PictureBox()
        Me.TboGruppe2_1 = New Galnelio.Controls.TextBox()
        Me.ButGruppe2_1 = New Galnelio.Controls.ButtonLanguage()
        Me.tlpKopf = New System.Windows.Forms.TableLayoutPanel()
        Me.butInfo = New Galnelio.Controls.ButtonLanguage()
        Me.tboBeschreibung = New Galnelio.Controls.TextBox()
        Me.lblBeschreibung = New Galnelio.Controls.LabelLanguage()
        Me.tlpGruppe1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TboGruppe1_8 = New Galnelio.Controls.TextBox()
        Me.TboGruppe1_7 = New Galnelio.Controls.TextBox()
        Me.TboGruppe1_6 = New Galnelio.Controls.TextBox()
        Me.TboGruppe1_5 = New Galnelio.Controls.TextBox()
        Me.TboGruppe1_4 = New Galnelio.Controls.TextBox()
        Me.TboGruppe1_3 = New Galnelio.Controls.TextBox()
        Me.TboGruppe1_2 = New Galnelio.Controls.TextBox()
        Me.ButGruppe1_8 = New Galnelio.Controls.ButtonLanguage()
        Me.ButGruppe1_7 = New Galnelio.Controls.ButtonLanguage()
        Me.ButGruppe1_6 = New Galnelio.Controls.ButtonLanguage()
        Me.ButGruppe1_5 = New Galnelio.Controls.ButtonLanguage()
        Me.ButGruppe1_4 = New Galnelio.Controls.ButtonLanguage()
        Me.ButGruppe1_3 = New Galnelio.Controls.ButtonLanguage()
        Me.ButGruppe1_2 = New Galnelio.Controls.ButtonLanguage()
        Me.lblGruppe1 = New Galnelio.Controls.LabelLanguage()
        Me.PicGruppe1_1 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe1_8 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe1_7 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe1_6 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe1_5 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe1_4 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe1_3 = New Galnelio.Controls.PictureBox()
        Me.PicGruppe1_2 = New Galnelio.Controls.PictureBox()
        Me.TboGruppe1_1 = New Galnelio.Controls.TextBox()
        Me.ButGruppe1_1 = New Galnelio.Controls.ButtonLanguage()
        Me.ButAktion = New Galnelio.Controls.ButtonLanguage()
        Me.tlpMain.SuspendLayout()
        Me.tlpGruppe2.SuspendLayout()
        CType(Me.PicGruppe2_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe2_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe2_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe2_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe2_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe2_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe2_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe2_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpKopf.SuspendLayout()
        Me.tlpGruppe1.SuspendLayout()
        CType(Me.PicGruppe1_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe1_8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe1_7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe1_6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe1_5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe1_4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe1_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PicGruppe1_2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.BackgroundImage = CType(resources.GetObject("buFrmBaseApply.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseApply.Location = New System.Drawing.Point(478, 647)
        Me.buFrmBaseApply.TabIndex = 1
        Me.buFrmBaseApply.Text = ""
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(589, 647)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(589, 647)
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 1
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.Controls.Add(Me.tlpGruppe2, 0, 3)
        Me.tlpMain.Controls.Add(Me.tlpKopf, 0, 0)
        Me.tlpMain.Controls.Add(Me.tlpGruppe1, 0, 1)
        Me.tlpMain.Location = New System.Drawing.Point(12, 36)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 4
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.Size = New System.Drawing.Size(680, 601)
        Me.tlpMain.TabIndex = 0
        '
        'tlpGruppe2
        '
        Me.tlpGruppe2.ColumnCount = 8
        Me.tlpGruppe2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe2.Controls.Add(Me.TboGruppe2_8, 7, 2)
        Me.tlpGruppe2.Controls.Add(Me.TboGruppe2_7, 6, 2)
        Me.tlpGruppe2.Controls.Add(Me.TboGruppe2_6, 5, 2)
        Me.tlpGruppe2.Controls.Add(Me.TboGruppe2_5, 4, 2)
        Me.tlpGruppe2.Controls.Add(Me.TboGruppe2_4, 3, 2)
        Me.tlpGruppe2.Controls.Add(Me.TboGruppe2_3, 2, 2)
        Me.tlpGruppe2.Controls.Add(Me.TboGruppe2_2, 1, 2)
        Me.tlpGruppe2.Controls.Add(Me.ButGruppe2_8, 7, 1)
        Me.tlpGruppe2.Controls.Add(Me.ButGruppe2_7, 6, 1)
        Me.tlpGruppe2.Controls.Add(Me.ButGruppe2_6, 5, 1)
        Me.tlpGruppe2.Controls.Add(Me.ButGruppe2_5, 4, 1)
        Me.tlpGruppe2.Controls.Add(Me.ButGruppe2_4, 3, 1)
        Me.tlpGruppe2.Controls.Add(Me.ButGruppe2_3, 2, 1)
        Me.tlpGruppe2.Controls.Add(Me.ButGruppe2_2, 1, 1)
        Me.tlpGruppe2.Controls.Add(Me.PicGruppe2_1, 0, 0)
        Me.tlpGruppe2.Controls.Add(Me.PicGruppe2_8, 7, 0)
        Me.tlpGruppe2.Controls.Add(Me.PicGruppe2_7, 6, 0)
        Me.tlpGruppe2.Controls.Add(Me.PicGruppe2_6, 5, 0)
        Me.tlpGruppe2.Controls.Add(Me.PicGruppe2_5, 4, 0)
        Me.tlpGruppe2.Controls.Add(Me.PicGruppe2_4, 3, 0)
        Me.tlpGruppe2.Controls.Add(Me.PicGruppe2_3, 2, 0)
        Me.tlpGruppe2.Controls.Add(Me.PicGruppe2_2, 1, 0)
        Me.tlpGruppe2.Controls.Add(Me.TboGruppe2_1, 0, 2)
        Me.tlpGruppe2.Controls.Add(Me.ButGruppe2_1, 0, 1)
        Me.tlpGruppe2.Location = New System.Drawing.Point(3, 468)
        Me.tlpGruppe2.Name = "tlpGruppe2"
        Me.tlpGruppe2.RowCount = 3
        Me.tlpGruppe2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpGruppe2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpGruppe2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpGruppe2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpGruppe2.Size = New System.Drawing.Size(674, 130)
        Me.tlpGruppe2.TabIndex = 2
        '
        'TboGruppe2_8
        '
        Me.TboGruppe2_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_8.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe2_8.ForeColor = System.Drawing.Color.White
        Me.TboGruppe2_8.Location = New System.Drawing.Point(591, 106)
        Me.TboGruppe2_8.Name = "TboGruppe2_8"
        Me.TboGruppe2_8.Size = New System.Drawing.Size(80, 21)
        Me.TboGruppe2_8.TabIndex = 16
        '
        'TboGruppe2_7
        '
        Me.TboGruppe2_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_7.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe2_7.ForeColor = System.Drawing.Color.White
        Me.TboGruppe2_7.Location = New System.Drawing.Point(507, 106)
        Me.TboGruppe2_7.Name = "TboGruppe2_7"
        Me.TboGruppe2_7.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe2_7.TabIndex = 14
        '
        'TboGruppe2_6
        '
        Me.TboGruppe2_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_6.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe2_6.ForeColor = System.Drawing.Color.White
        Me.TboGruppe2_6.Location = New System.Drawing.Point(423, 106)
        Me.TboGruppe2_6.Name = "TboGruppe2_6"
        Me.TboGruppe2_6.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe2_6.TabIndex = 12
        '
        'TboGruppe2_5
        '
        Me.TboGruppe2_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_5.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe2_5.ForeColor = System.Drawing.Color.White
        Me.TboGruppe2_5.Location = New System.Drawing.Point(339, 106)
        Me.TboGruppe2_5.Name = "TboGruppe2_5"
        Me.TboGruppe2_5.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe2_5.TabIndex = 10
        '
        'TboGruppe2_4
        '
        Me.TboGruppe2_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_4.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe2_4.ForeColor = System.Drawing.Color.White
        Me.TboGruppe2_4.Location = New System.Drawing.Point(255, 106)
        Me.TboGruppe2_4.Name = "TboGruppe2_4"
        Me.TboGruppe2_4.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe2_4.TabIndex = 8
        '
        'TboGruppe2_3
        '
        Me.TboGruppe2_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_3.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe2_3.ForeColor = System.Drawing.Color.White
        Me.TboGruppe2_3.Location = New System.Drawing.Point(171, 106)
        Me.TboGruppe2_3.Name = "TboGruppe2_3"
        Me.TboGruppe2_3.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe2_3.TabIndex = 6
        '
        'TboGruppe2_2
        '
        Me.TboGruppe2_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_2.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe2_2.ForeColor = System.Drawing.Color.White
        Me.TboGruppe2_2.Location = New System.Drawing.Point(87, 106)
        Me.TboGruppe2_2.Name = "TboGruppe2_2"
        Me.TboGruppe2_2.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe2_2.TabIndex = 4
        '
        'ButGruppe2_8
        '
        Me.ButGruppe2_8.AutoSize = True
        Me.ButGruppe2_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe2_8.BackgroundImage = CType(resources.GetObject("ButGruppe2_8.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe2_8.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe2_8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe2_8.Enabled = False
        Me.ButGruppe2_8.ForeColor = System.Drawing.Color.White
        Me.ButGruppe2_8.Location = New System.Drawing.Point(591, 77)
        Me.ButGruppe2_8.Name = "ButGruppe2_8"
        Me.ButGruppe2_8.Size = New System.Drawing.Size(80, 23)
        Me.ButGruppe2_8.TabIndex = 15
        Me.ButGruppe2_8.Text = ""
        '
        'ButGruppe2_7
        '
        Me.ButGruppe2_7.AutoSize = True
        Me.ButGruppe2_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe2_7.BackgroundImage = CType(resources.GetObject("ButGruppe2_7.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe2_7.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe2_7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe2_7.Enabled = False
        Me.ButGruppe2_7.ForeColor = System.Drawing.Color.White
        Me.ButGruppe2_7.Location = New System.Drawing.Point(507, 77)
        Me.ButGruppe2_7.Name = "ButGruppe2_7"
        Me.ButGruppe2_7.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe2_7.TabIndex = 13
        Me.ButGruppe2_7.Text = ""
        '
        'ButGruppe2_6
        '
        Me.ButGruppe2_6.AutoSize = True
        Me.ButGruppe2_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe2_6.BackgroundImage = CType(resources.GetObject("ButGruppe2_6.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe2_6.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe2_6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe2_6.Enabled = False
        Me.ButGruppe2_6.ForeColor = System.Drawing.Color.White
        Me.ButGruppe2_6.Location = New System.Drawing.Point(423, 77)
        Me.ButGruppe2_6.Name = "ButGruppe2_6"
        Me.ButGruppe2_6.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe2_6.TabIndex = 11
        Me.ButGruppe2_6.Text = ""
        '
        'ButGruppe2_5
        '
        Me.ButGruppe2_5.AutoSize = True
        Me.ButGruppe2_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe2_5.BackgroundImage = CType(resources.GetObject("ButGruppe2_5.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe2_5.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe2_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe2_5.Enabled = False
        Me.ButGruppe2_5.ForeColor = System.Drawing.Color.White
        Me.ButGruppe2_5.Location = New System.Drawing.Point(339, 77)
        Me.ButGruppe2_5.Name = "ButGruppe2_5"
        Me.ButGruppe2_5.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe2_5.TabIndex = 9
        Me.ButGruppe2_5.Text = ""
        '
        'ButGruppe2_4
        '
        Me.ButGruppe2_4.AutoSize = True
        Me.ButGruppe2_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe2_4.BackgroundImage = CType(resources.GetObject("ButGruppe2_4.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe2_4.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe2_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe2_4.Enabled = False
        Me.ButGruppe2_4.ForeColor = System.Drawing.Color.White
        Me.ButGruppe2_4.Location = New System.Drawing.Point(255, 77)
        Me.ButGruppe2_4.Name = "ButGruppe2_4"
        Me.ButGruppe2_4.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe2_4.TabIndex = 7
        Me.ButGruppe2_4.Text = ""
        '
        'ButGruppe2_3
        '
        Me.ButGruppe2_3.AutoSize = True
        Me.ButGruppe2_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe2_3.BackgroundImage = CType(resources.GetObject("ButGruppe2_3.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe2_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe2_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe2_3.Enabled = False
        Me.ButGruppe2_3.ForeColor = System.Drawing.Color.White
        Me.ButGruppe2_3.Location = New System.Drawing.Point(171, 77)
        Me.ButGruppe2_3.Name = "ButGruppe2_3"
        Me.ButGruppe2_3.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe2_3.TabIndex = 5
        Me.ButGruppe2_3.Text = ""
        '
        'ButGruppe2_2
        '
        Me.ButGruppe2_2.AutoSize = True
        Me.ButGruppe2_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe2_2.BackgroundImage = CType(resources.GetObject("ButGruppe2_2.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe2_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe2_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe2_2.Enabled = False
        Me.ButGruppe2_2.ForeColor = System.Drawing.Color.White
        Me.ButGruppe2_2.Location = New System.Drawing.Point(87, 77)
        Me.ButGruppe2_2.Name = "ButGruppe2_2"
        Me.ButGruppe2_2.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe2_2.TabIndex = 3
        Me.ButGruppe2_2.Text = ""
        '
        'PicGruppe2_1
        '
        Me.PicGruppe2_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe2_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe2_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe2_1.Location = New System.Drawing.Point(3, 3)
        Me.PicGruppe2_1.Name = "PicGruppe2_1"
        Me.PicGruppe2_1.Size = New System.Drawing.Size(78, 68)
        Me.PicGruppe2_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe2_1.TabIndex = 0
        Me.PicGruppe2_1.TabStop = False
        '
        'PicGruppe2_8
        '
        Me.PicGruppe2_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe2_8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe2_8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe2_8.Location = New System.Drawing.Point(591, 3)
        Me.PicGruppe2_8.Name = "PicGruppe2_8"
        Me.PicGruppe2_8.Size = New System.Drawing.Size(80, 68)
        Me.PicGruppe2_8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe2_8.TabIndex = 7
        Me.PicGruppe2_8.TabStop = False
        '
        'PicGruppe2_7
        '
        Me.PicGruppe2_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe2_7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe2_7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe2_7.Location = New System.Drawing.Point(507, 3)
        Me.PicGruppe2_7.Name = "PicGruppe2_7"
        Me.PicGruppe2_7.Size = New System.Drawing.Size(78, 68)
        Me.PicGruppe2_7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe2_7.TabIndex = 6
        Me.PicGruppe2_7.TabStop = False
        '
        'PicGruppe2_6
        '
        Me.PicGruppe2_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe2_6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe2_6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe2_6.Location = New System.Drawing.Point(423, 3)
        Me.PicGruppe2_6.Name = "PicGruppe2_6"
        Me.PicGruppe2_6.Size = New System.Drawing.Size(78, 68)
        Me.PicGruppe2_6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe2_6.TabIndex = 5
        Me.PicGruppe2_6.TabStop = False
        '
        'PicGruppe2_5
        '
        Me.PicGruppe2_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe2_5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe2_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe2_5.Location = New System.Drawing.Point(339, 3)
        Me.PicGruppe2_5.Name = "PicGruppe2_5"
        Me.PicGruppe2_5.Size = New System.Drawing.Size(78, 68)
        Me.PicGruppe2_5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe2_5.TabIndex = 4
        Me.PicGruppe2_5.TabStop = False
        '
        'PicGruppe2_4
        '
        Me.PicGruppe2_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe2_4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe2_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe2_4.Location = New System.Drawing.Point(255, 3)
        Me.PicGruppe2_4.Name = "PicGruppe2_4"
        Me.PicGruppe2_4.Size = New System.Drawing.Size(78, 68)
        Me.PicGruppe2_4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe2_4.TabIndex = 3
        Me.PicGruppe2_4.TabStop = False
        '
        'PicGruppe2_3
        '
        Me.PicGruppe2_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe2_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe2_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe2_3.Location = New System.Drawing.Point(171, 3)
        Me.PicGruppe2_3.Name = "PicGruppe2_3"
        Me.PicGruppe2_3.Size = New System.Drawing.Size(78, 68)
        Me.PicGruppe2_3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe2_3.TabIndex = 2
        Me.PicGruppe2_3.TabStop = False
        '
        'PicGruppe2_2
        '
        Me.PicGruppe2_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe2_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe2_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe2_2.Location = New System.Drawing.Point(87, 3)
        Me.PicGruppe2_2.Name = "PicGruppe2_2"
        Me.PicGruppe2_2.Size = New System.Drawing.Size(78, 68)
        Me.PicGruppe2_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe2_2.TabIndex = 1
        Me.PicGruppe2_2.TabStop = False
        '
        'TboGruppe2_1
        '
        Me.TboGruppe2_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe2_1.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe2_1.ForeColor = System.Drawing.Color.White
        Me.TboGruppe2_1.Location = New System.Drawing.Point(3, 106)
        Me.TboGruppe2_1.Name = "TboGruppe2_1"
        Me.TboGruppe2_1.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe2_1.TabIndex = 2
        '
        'ButGruppe2_1
        '
        Me.ButGruppe2_1.AutoSize = True
        Me.ButGruppe2_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe2_1.BackgroundImage = CType(resources.GetObject("ButGruppe2_1.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe2_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe2_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe2_1.Enabled = False
        Me.ButGruppe2_1.ForeColor = System.Drawing.Color.White
        Me.ButGruppe2_1.Location = New System.Drawing.Point(3, 77)
        Me.ButGruppe2_1.Name = "ButGruppe2_1"
        Me.ButGruppe2_1.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe2_1.TabIndex = 1
        Me.ButGruppe2_1.Text = ""
        '
        'tlpKopf
        '
        Me.tlpKopf.ColumnCount = 2
        Me.tlpKopf.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKopf.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpKopf.Controls.Add(Me.butInfo, 1, 0)
        Me.tlpKopf.Controls.Add(Me.tboBeschreibung, 0, 1)
        Me.tlpKopf.Controls.Add(Me.lblBeschreibung, 0, 0)
        Me.tlpKopf.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpKopf.Location = New System.Drawing.Point(3, 3)
        Me.tlpKopf.Name = "tlpKopf"
        Me.tlpKopf.RowCount = 2
        Me.tlpKopf.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpKopf.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpKopf.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpKopf.Size = New System.Drawing.Size(674, 308)
        Me.tlpKopf.TabIndex = 0
        '
        'butInfo
        '
        Me.butInfo.AutoSize = True
        Me.butInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.butInfo.BackgroundImage = CType(resources.GetObject("butInfo.BackgroundImage"), System.Drawing.Image)
        Me.butInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.butInfo.Enabled = False
        Me.butInfo.ForeColor = System.Drawing.Color.White
        Me.butInfo.Location = New System.Drawing.Point(644, 3)
        Me.butInfo.Name = "butInfo"
        Me.butInfo.Size = New System.Drawing.Size(27, 22)
        Me.butInfo.TabIndex = 1
        Me.butInfo.Text = ""
        '
        'tboBeschreibung
        '
        Me.tboBeschreibung.AcceptsReturn = True
        Me.tboBeschreibung.AcceptsTab = True
        Me.tboBeschreibung.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.tboBeschreibung.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.tlpKopf.SetColumnSpan(Me.tboBeschreibung, 2)
        Me.tboBeschreibung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tboBeschreibung.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.tboBeschreibung.ForeColor = System.Drawing.Color.White
        Me.tboBeschreibung.Location = New System.Drawing.Point(3, 31)
        Me.tboBeschreibung.Multiline = True
        Me.tboBeschreibung.Name = "tboBeschreibung"
        Me.tboBeschreibung.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tboBeschreibung.Size = New System.Drawing.Size(668, 274)
        Me.tboBeschreibung.TabIndex = 2
        Me.tboBeschreibung.WordWrap = False
        '
        'lblBeschreibung
        '
        Me.lblBeschreibung.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBeschreibung.AutoSize = True
        Me.lblBeschreibung.BackColor = System.Drawing.Color.Transparent
        Me.lblBeschreibung.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.lblBeschreibung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblBeschreibung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblBeschreibung.Location = New System.Drawing.Point(3, 14)
        Me.lblBeschreibung.Name = "lblBeschreibung"
        Me.lblBeschreibung.Size = New System.Drawing.Size(95, 14)
        Me.lblBeschreibung.TabIndex = 0
        Me.lblBeschreibung.Tag = ""
        Me.lblBeschreibung.Text = ""
        '
        'tlpGruppe1
        '
        Me.tlpGruppe1.ColumnCount = 8
        Me.tlpGruppe1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 12.5!))
        Me.tlpGruppe1.Controls.Add(Me.TboGruppe1_8, 7, 3)
        Me.tlpGruppe1.Controls.Add(Me.TboGruppe1_7, 6, 3)
        Me.tlpGruppe1.Controls.Add(Me.TboGruppe1_6, 5, 3)
        Me.tlpGruppe1.Controls.Add(Me.TboGruppe1_5, 4, 3)
        Me.tlpGruppe1.Controls.Add(Me.TboGruppe1_4, 3, 3)
        Me.tlpGruppe1.Controls.Add(Me.TboGruppe1_3, 2, 3)
        Me.tlpGruppe1.Controls.Add(Me.TboGruppe1_2, 1, 3)
        Me.tlpGruppe1.Controls.Add(Me.ButGruppe1_8, 7, 2)
        Me.tlpGruppe1.Controls.Add(Me.ButGruppe1_7, 6, 2)
        Me.tlpGruppe1.Controls.Add(Me.ButGruppe1_6, 5, 2)
        Me.tlpGruppe1.Controls.Add(Me.ButGruppe1_5, 4, 2)
        Me.tlpGruppe1.Controls.Add(Me.ButGruppe1_4, 3, 2)
        Me.tlpGruppe1.Controls.Add(Me.ButGruppe1_3, 2, 2)
        Me.tlpGruppe1.Controls.Add(Me.ButGruppe1_2, 1, 2)
        Me.tlpGruppe1.Controls.Add(Me.lblGruppe1, 0, 0)
        Me.tlpGruppe1.Controls.Add(Me.PicGruppe1_1, 0, 1)
        Me.tlpGruppe1.Controls.Add(Me.PicGruppe1_8, 7, 1)
        Me.tlpGruppe1.Controls.Add(Me.PicGruppe1_7, 6, 1)
        Me.tlpGruppe1.Controls.Add(Me.PicGruppe1_6, 5, 1)
        Me.tlpGruppe1.Controls.Add(Me.PicGruppe1_5, 4, 1)
        Me.tlpGruppe1.Controls.Add(Me.PicGruppe1_4, 3, 1)
        Me.tlpGruppe1.Controls.Add(Me.PicGruppe1_3, 2, 1)
        Me.tlpGruppe1.Controls.Add(Me.PicGruppe1_2, 1, 1)
        Me.tlpGruppe1.Controls.Add(Me.TboGruppe1_1, 0, 3)
        Me.tlpGruppe1.Controls.Add(Me.ButGruppe1_1, 0, 2)
        Me.tlpGruppe1.Location = New System.Drawing.Point(3, 317)
        Me.tlpGruppe1.Name = "tlpGruppe1"
        Me.tlpGruppe1.RowCount = 4
        Me.tlpGruppe1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpGruppe1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpGruppe1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpGruppe1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpGruppe1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpGruppe1.Size = New System.Drawing.Size(674, 145)
        Me.tlpGruppe1.TabIndex = 1
        '
        'TboGruppe1_8
        '
        Me.TboGruppe1_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_8.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe1_8.ForeColor = System.Drawing.Color.White
        Me.TboGruppe1_8.Location = New System.Drawing.Point(591, 121)
        Me.TboGruppe1_8.Name = "TboGruppe1_8"
        Me.TboGruppe1_8.Size = New System.Drawing.Size(80, 21)
        Me.TboGruppe1_8.TabIndex = 16
        '
        'TboGruppe1_7
        '
        Me.TboGruppe1_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_7.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe1_7.ForeColor = System.Drawing.Color.White
        Me.TboGruppe1_7.Location = New System.Drawing.Point(507, 121)
        Me.TboGruppe1_7.Name = "TboGruppe1_7"
        Me.TboGruppe1_7.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe1_7.TabIndex = 14
        '
        'TboGruppe1_6
        '
        Me.TboGruppe1_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_6.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe1_6.ForeColor = System.Drawing.Color.White
        Me.TboGruppe1_6.Location = New System.Drawing.Point(423, 121)
        Me.TboGruppe1_6.Name = "TboGruppe1_6"
        Me.TboGruppe1_6.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe1_6.TabIndex = 12
        '
        'TboGruppe1_5
        '
        Me.TboGruppe1_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_5.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe1_5.ForeColor = System.Drawing.Color.White
        Me.TboGruppe1_5.Location = New System.Drawing.Point(339, 121)
        Me.TboGruppe1_5.Name = "TboGruppe1_5"
        Me.TboGruppe1_5.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe1_5.TabIndex = 10
        '
        'TboGruppe1_4
        '
        Me.TboGruppe1_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_4.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe1_4.ForeColor = System.Drawing.Color.White
        Me.TboGruppe1_4.Location = New System.Drawing.Point(255, 121)
        Me.TboGruppe1_4.Name = "TboGruppe1_4"
        Me.TboGruppe1_4.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe1_4.TabIndex = 8
        '
        'TboGruppe1_3
        '
        Me.TboGruppe1_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_3.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe1_3.ForeColor = System.Drawing.Color.White
        Me.TboGruppe1_3.Location = New System.Drawing.Point(171, 121)
        Me.TboGruppe1_3.Name = "TboGruppe1_3"
        Me.TboGruppe1_3.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe1_3.TabIndex = 6
        '
        'TboGruppe1_2
        '
        Me.TboGruppe1_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_2.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe1_2.ForeColor = System.Drawing.Color.White
        Me.TboGruppe1_2.Location = New System.Drawing.Point(87, 121)
        Me.TboGruppe1_2.Name = "TboGruppe1_2"
        Me.TboGruppe1_2.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe1_2.TabIndex = 4
        '
        'ButGruppe1_8
        '
        Me.ButGruppe1_8.AutoSize = True
        Me.ButGruppe1_8.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe1_8.BackgroundImage = CType(resources.GetObject("ButGruppe1_8.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe1_8.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe1_8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe1_8.Enabled = False
        Me.ButGruppe1_8.ForeColor = System.Drawing.Color.White
        Me.ButGruppe1_8.Location = New System.Drawing.Point(591, 92)
        Me.ButGruppe1_8.Name = "ButGruppe1_8"
        Me.ButGruppe1_8.Size = New System.Drawing.Size(80, 23)
        Me.ButGruppe1_8.TabIndex = 15
        Me.ButGruppe1_8.Text = ""
        '
        'ButGruppe1_7
        '
        Me.ButGruppe1_7.AutoSize = True
        Me.ButGruppe1_7.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe1_7.BackgroundImage = CType(resources.GetObject("ButGruppe1_7.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe1_7.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe1_7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe1_7.Enabled = False
        Me.ButGruppe1_7.ForeColor = System.Drawing.Color.White
        Me.ButGruppe1_7.Location = New System.Drawing.Point(507, 92)
        Me.ButGruppe1_7.Name = "ButGruppe1_7"
        Me.ButGruppe1_7.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe1_7.TabIndex = 13
        Me.ButGruppe1_7.Text = ""
        '
        'ButGruppe1_6
        '
        Me.ButGruppe1_6.AutoSize = True
        Me.ButGruppe1_6.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe1_6.BackgroundImage = CType(resources.GetObject("ButGruppe1_6.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe1_6.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe1_6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe1_6.Enabled = False
        Me.ButGruppe1_6.ForeColor = System.Drawing.Color.White
        Me.ButGruppe1_6.Location = New System.Drawing.Point(423, 92)
        Me.ButGruppe1_6.Name = "ButGruppe1_6"
        Me.ButGruppe1_6.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe1_6.TabIndex = 11
        Me.ButGruppe1_6.Text = ""
        '
        'ButGruppe1_5
        '
        Me.ButGruppe1_5.AutoSize = True
        Me.ButGruppe1_5.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe1_5.BackgroundImage = CType(resources.GetObject("ButGruppe1_5.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe1_5.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe1_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe1_5.Enabled = False
        Me.ButGruppe1_5.ForeColor = System.Drawing.Color.White
        Me.ButGruppe1_5.Location = New System.Drawing.Point(339, 92)
        Me.ButGruppe1_5.Name = "ButGruppe1_5"
        Me.ButGruppe1_5.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe1_5.TabIndex = 9
        Me.ButGruppe1_5.Text = ""
        '
        'ButGruppe1_4
        '
        Me.ButGruppe1_4.AutoSize = True
        Me.ButGruppe1_4.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe1_4.BackgroundImage = CType(resources.GetObject("ButGruppe1_4.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe1_4.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe1_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe1_4.Enabled = False
        Me.ButGruppe1_4.ForeColor = System.Drawing.Color.White
        Me.ButGruppe1_4.Location = New System.Drawing.Point(255, 92)
        Me.ButGruppe1_4.Name = "ButGruppe1_4"
        Me.ButGruppe1_4.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe1_4.TabIndex = 7
        Me.ButGruppe1_4.Text = ""
        '
        'ButGruppe1_3
        '
        Me.ButGruppe1_3.AutoSize = True
        Me.ButGruppe1_3.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe1_3.BackgroundImage = CType(resources.GetObject("ButGruppe1_3.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe1_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe1_3.Enabled = False
        Me.ButGruppe1_3.ForeColor = System.Drawing.Color.White
        Me.ButGruppe1_3.Location = New System.Drawing.Point(171, 92)
        Me.ButGruppe1_3.Name = "ButGruppe1_3"
        Me.ButGruppe1_3.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe1_3.TabIndex = 5
        Me.ButGruppe1_3.Text = ""
        '
        'ButGruppe1_2
        '
        Me.ButGruppe1_2.AutoSize = True
        Me.ButGruppe1_2.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe1_2.BackgroundImage = CType(resources.GetObject("ButGruppe1_2.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe1_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe1_2.Enabled = False
        Me.ButGruppe1_2.ForeColor = System.Drawing.Color.White
        Me.ButGruppe1_2.Location = New System.Drawing.Point(87, 92)
        Me.ButGruppe1_2.Name = "ButGruppe1_2"
        Me.ButGruppe1_2.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe1_2.TabIndex = 3
        Me.ButGruppe1_2.Text = ""
        '
        'lblGruppe1
        '
        Me.lblGruppe1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblGruppe1.AutoSize = True
        Me.lblGruppe1.BackColor = System.Drawing.Color.Transparent
        Me.tlpGruppe1.SetColumnSpan(Me.lblGruppe1, 8)
        Me.lblGruppe1.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.lblGruppe1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblGruppe1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.lblGruppe1.Location = New System.Drawing.Point(3, 0)
        Me.lblGruppe1.Name = "lblGruppe1"
        Me.lblGruppe1.Size = New System.Drawing.Size(105, 14)
        Me.lblGruppe1.TabIndex = 0
        Me.lblGruppe1.Tag = ""
        Me.lblGruppe1.Text = ""
        '
        'PicGruppe1_1
        '
        Me.PicGruppe1_1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe1_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe1_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe1_1.Location = New System.Drawing.Point(3, 17)
        Me.PicGruppe1_1.Name = "PicGruppe1_1"
        Me.PicGruppe1_1.Size = New System.Drawing.Size(78, 69)
        Me.PicGruppe1_1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe1_1.TabIndex = 0
        Me.PicGruppe1_1.TabStop = False
        '
        'PicGruppe1_8
        '
        Me.PicGruppe1_8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe1_8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe1_8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe1_8.Location = New System.Drawing.Point(591, 17)
        Me.PicGruppe1_8.Name = "PicGruppe1_8"
        Me.PicGruppe1_8.Size = New System.Drawing.Size(80, 69)
        Me.PicGruppe1_8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe1_8.TabIndex = 7
        Me.PicGruppe1_8.TabStop = False
        '
        'PicGruppe1_7
        '
        Me.PicGruppe1_7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe1_7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe1_7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe1_7.Location = New System.Drawing.Point(507, 17)
        Me.PicGruppe1_7.Name = "PicGruppe1_7"
        Me.PicGruppe1_7.Size = New System.Drawing.Size(78, 69)
        Me.PicGruppe1_7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe1_7.TabIndex = 6
        Me.PicGruppe1_7.TabStop = False
        '
        'PicGruppe1_6
        '
        Me.PicGruppe1_6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe1_6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe1_6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe1_6.Location = New System.Drawing.Point(423, 17)
        Me.PicGruppe1_6.Name = "PicGruppe1_6"
        Me.PicGruppe1_6.Size = New System.Drawing.Size(78, 69)
        Me.PicGruppe1_6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe1_6.TabIndex = 5
        Me.PicGruppe1_6.TabStop = False
        '
        'PicGruppe1_5
        '
        Me.PicGruppe1_5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe1_5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe1_5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe1_5.Location = New System.Drawing.Point(339, 17)
        Me.PicGruppe1_5.Name = "PicGruppe1_5"
        Me.PicGruppe1_5.Size = New System.Drawing.Size(78, 69)
        Me.PicGruppe1_5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe1_5.TabIndex = 4
        Me.PicGruppe1_5.TabStop = False
        '
        'PicGruppe1_4
        '
        Me.PicGruppe1_4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe1_4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe1_4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe1_4.Location = New System.Drawing.Point(255, 17)
        Me.PicGruppe1_4.Name = "PicGruppe1_4"
        Me.PicGruppe1_4.Size = New System.Drawing.Size(78, 69)
        Me.PicGruppe1_4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe1_4.TabIndex = 3
        Me.PicGruppe1_4.TabStop = False
        '
        'PicGruppe1_3
        '
        Me.PicGruppe1_3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe1_3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe1_3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe1_3.Location = New System.Drawing.Point(171, 17)
        Me.PicGruppe1_3.Name = "PicGruppe1_3"
        Me.PicGruppe1_3.Size = New System.Drawing.Size(78, 69)
        Me.PicGruppe1_3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe1_3.TabIndex = 2
        Me.PicGruppe1_3.TabStop = False
        '
        'PicGruppe1_2
        '
        Me.PicGruppe1_2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PicGruppe1_2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PicGruppe1_2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicGruppe1_2.Location = New System.Drawing.Point(87, 17)
        Me.PicGruppe1_2.Name = "PicGruppe1_2"
        Me.PicGruppe1_2.Size = New System.Drawing.Size(78, 69)
        Me.PicGruppe1_2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PicGruppe1_2.TabIndex = 1
        Me.PicGruppe1_2.TabStop = False
        '
        'TboGruppe1_1
        '
        Me.TboGruppe1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.TboGruppe1_1.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.TboGruppe1_1.ForeColor = System.Drawing.Color.White
        Me.TboGruppe1_1.Location = New System.Drawing.Point(3, 121)
        Me.TboGruppe1_1.Name = "TboGruppe1_1"
        Me.TboGruppe1_1.Size = New System.Drawing.Size(78, 21)
        Me.TboGruppe1_1.TabIndex = 2
        '
        'ButGruppe1_1
        '
        Me.ButGruppe1_1.AutoSize = True
        Me.ButGruppe1_1.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButGruppe1_1.BackgroundImage = CType(resources.GetObject("ButGruppe1_1.BackgroundImage"), System.Drawing.Image)
        Me.ButGruppe1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButGruppe1_1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ButGruppe1_1.Enabled = False
        Me.ButGruppe1_1.ForeColor = System.Drawing.Color.White
        Me.ButGruppe1_1.Location = New System.Drawing.Point(3, 92)
        Me.ButGruppe1_1.Name = "ButGruppe1_1"
        Me.ButGruppe1_1.Size = New System.Drawing.Size(78, 23)
        Me.ButGruppe1_1.TabIndex = 1
        Me.ButGruppe1_1.Text = ""
        '
        'ButAktion
        '
        Me.ButAktion.AutoSize = True
        Me.ButAktion.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.ButAktion.BackgroundImage = CType(resources.GetObject("ButAktion.BackgroundImage"), System.Drawing.Image)
        Me.ButAktion.Cursor = System.Windows.Forms.Cursors.Default
        Me.ButAktion.Enabled = False
        Me.ButAktion.ForeColor = System.Drawing.Color.White
        Me.ButAktion.Location = New System.Drawing.Point(12, 647)
        Me.ButAktion.Name = "ButAktion"
        Me.ButAktion.Size = New System.Drawing.Size(101, 24)
        Me.ButAktion.TabIndex = 6
        Me.ButAktion.Text = ""
        '
        'FrmAusdruckErweiterung
        '
        Me.AcceptButton = Me.buFrmBaseOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 687)
        Me.Controls.Add(Me.ButAktion)
        Me.Controls.Add(Me.tlpMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(700, 400)
        Me.Name = "FrmAusdruckErweiterung"
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.tlpMain, 0)
        Me.Controls.SetChildIndex(Me.ButAktion, 0)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpGruppe2.ResumeLayout(False)
        Me.tlpGruppe2.PerformLayout()
        CType(Me.PicGruppe2_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe2_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe2_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe2_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe2_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe2_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe2_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe2_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpKopf.ResumeLayout(False)
        Me.tlpKopf.PerformLayout()
        Me.tlpGruppe1.ResumeLayout(False)
        Me.tlpGruppe1.PerformLayout()
        CType(Me.PicGruppe1_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe1_8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe1_7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe1_6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe1_5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe1_4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe1_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PicGruppe1_2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tlpMain As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpGruppe2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TboGruppe2_8 As Galnelio.Controls.TextBox
    Friend WithEvents TboGruppe2_7 As Galnelio.Controls.TextBox
    Friend WithEvents TboGruppe2_6 As Galnelio.Controls.TextBox
    Friend WithEvents TboGruppe2_5 As Galnelio.Controls.TextBox
    Friend WithEvents TboGruppe2_4 As Galnelio.Controls.TextBox
    Friend WithEvents TboGruppe2_3 As Galnelio.Controls.TextBox
    Friend WithEvents TboGruppe2_2 As Galnelio.Controls.TextBox
    Friend WithEvents ButGruppe2_8 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButGruppe2_7 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButGruppe2_6 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButGruppe2_5 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButGruppe2_4 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButGruppe2_3 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButGruppe2_2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents PicGruppe2_1 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe2_8 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe2_7 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe2_6 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe2_5 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe2_4 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe2_3 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe2_2 As Galnelio.Controls.PictureBox
    Friend WithEvents TboGruppe2_1 As Galnelio.Controls.TextBox
    Friend WithEvents ButGruppe2_1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tlpKopf As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents butInfo As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tboBeschreibung As Galnelio.Controls.TextBox
    Friend WithEvents lblBeschreibung As Galnelio.Controls.LabelLanguage
    Friend WithEvents tlpGruppe1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TboGruppe1_8 As Galnelio.Controls.TextBox
    Friend WithEvents TboGruppe1_7 As Galnelio.Controls.TextBox
    Friend WithEvents TboGruppe1_6 As Galnelio.Controls.TextBox
    Friend WithEvents TboGruppe1_5 As Galnelio.Controls.TextBox
    Friend WithEvents TboGruppe1_4 As Galnelio.Controls.TextBox
    Friend WithEvents TboGruppe1_3 As Galnelio.Controls.TextBox
    Friend WithEvents TboGruppe1_2 As Galnelio.Controls.TextBox
    Friend WithEvents ButGruppe1_8 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButGruppe1_7 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButGruppe1_6 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButGruppe1_5 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButGruppe1_4 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButGruppe1_3 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButGruppe1_2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lblGruppe1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents PicGruppe1_1 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe1_8 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe1_7 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe1_6 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe1_5 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe1_4 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe1_3 As Galnelio.Controls.PictureBox
    Friend WithEvents PicGruppe1_2 As Galnelio.Controls.PictureBox
    Friend WithEvents TboGruppe1_1 As Galnelio.Controls.TextBox
    Friend WithEvents ButGruppe1_1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButAktion As Galnelio.Controls.ButtonLanguage
End Class
