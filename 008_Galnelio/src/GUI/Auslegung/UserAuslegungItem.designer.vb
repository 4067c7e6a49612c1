Namespace GUI.Auslegung
Partial Class UserAuslegungItem
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.LblFussLinks = New Galnelio.Controls.Label()
        Me.LblItem22_Spalte = New Galnelio.Controls.LabelLanguage()
        Me.LblKopf2 = New Galnelio.Controls.LabelLanguage()
        Me.LblKopf3 = New Galnelio.Controls.LabelLanguage()
        Me.LblKopf4 = New Galnelio.Controls.LabelLanguage()
        Me.LblKopf5 = New Galnelio.Controls.LabelLanguage()
        Me.LblKopf6 = New Galnelio.Controls.LabelLanguage()
        Me.LblKopf1 = New Galnelio.Controls.LabelLanguage()
        Me.pbBorList = New Galnelio.Controls.PictureBox()
        Me.LblItem11 = New Galnelio.Controls.Label()
        Me.LblItem22_Reihe = New Galnelio.Controls.Label()
        Me.pbSpalte10 = New Galnelio.Controls.PictureBox()
        Me.pbSpalte9 = New Galnelio.Controls.PictureBox()
        Me.pbSpalte8 = New Galnelio.Controls.PictureBox()
        Me.pbSpalte7 = New Galnelio.Controls.PictureBox()
        Me.pbSpalte6 = New Galnelio.Controls.PictureBox()
        Me.pbSpalte5 = New Galnelio.Controls.PictureBox()
        Me.pbSpalte3 = New Galnelio.Controls.PictureBox()
        Me.pbSpalte4 = New Galnelio.Controls.PictureBox()
        Me.pbSpalte2 = New Galnelio.Controls.PictureBox()
        Me.pbSpalte1 = New Galnelio.Controls.PictureBox()
        Me.LblHinweis = New Galnelio.Controls.LabelLanguage()
        CType(Me.pbBorList, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSpalte10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSpalte9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSpalte8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSpalte7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSpalte6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSpalte5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSpalte3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSpalte4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSpalte2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbSpalte1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblFussLinks
        '
        Me.LblFussLinks.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblFussLinks.AutoSize = True
        Me.LblFussLinks.BackColor = System.Drawing.Color.Transparent
        Me.LblFussLinks.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.LblFussLinks.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblFussLinks.Location = New System.Drawing.Point(12, 177)
        Me.LblFussLinks.Name = "LblFussLinks"
        Me.LblFussLinks.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblFussLinks.Size = New System.Drawing.Size(314, 20)
        Me.LblFussLinks.TabIndex = 54
        Me.LblFussLinks.UseCompatibleTextRendering = True
        '
        'LblItem22_Spalte
        '
        Me.LblItem22_Spalte.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblItem22_Spalte.BackColor = System.Drawing.Color.Transparent
        Me.LblItem22_Spalte.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.LblItem22_Spalte.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblItem22_Spalte.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblItem22_Spalte.Location = New System.Drawing.Point(398, 205)
        Me.LblItem22_Spalte.Name = "LblItem22_Spalte"
        Me.LblItem22_Spalte.Size = New System.Drawing.Size(252, 20)
        Me.LblItem22_Spalte.TabIndex = 46
        Me.LblItem22_Spalte.Text = ""
        Me.LblItem22_Spalte.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblItem22_Spalte.TextKey = ""
        Me.LblItem22_Spalte.UseCompatibleTextRendering = True
        '
        'LblKopf2
        '
        Me.LblKopf2.BackColor = System.Drawing.Color.Transparent
        Me.LblKopf2.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.LblKopf2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblKopf2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblKopf2.Location = New System.Drawing.Point(93, -5)
        Me.LblKopf2.Name = "LblKopf2"
        Me.LblKopf2.Size = New System.Drawing.Size(137, 20)
        Me.LblKopf2.TabIndex = 53
        Me.LblKopf2.Text = ""
        Me.LblKopf2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.LblKopf2.TextKey = ""
        Me.LblKopf2.UseCompatibleTextRendering = True
        Me.LblKopf2.UseMnemonic = False
        '
        'LblKopf3
        '
        Me.LblKopf3.BackColor = System.Drawing.Color.Transparent
        Me.LblKopf3.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.LblKopf3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblKopf3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblKopf3.Location = New System.Drawing.Point(207, -5)
        Me.LblKopf3.Name = "LblKopf3"
        Me.LblKopf3.Size = New System.Drawing.Size(137, 20)
        Me.LblKopf3.TabIndex = 52
        Me.LblKopf3.Text = ""
        Me.LblKopf3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.LblKopf3.TextKey = ""
        Me.LblKopf3.UseCompatibleTextRendering = True
        Me.LblKopf3.UseMnemonic = False
        '
        'LblKopf4
        '
        Me.LblKopf4.BackColor = System.Drawing.Color.Transparent
        Me.LblKopf4.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.LblKopf4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblKopf4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblKopf4.Location = New System.Drawing.Point(337, -5)
        Me.LblKopf4.Name = "LblKopf4"
        Me.LblKopf4.Size = New System.Drawing.Size(137, 20)
        Me.LblKopf4.TabIndex = 51
        Me.LblKopf4.Text = ""
        Me.LblKopf4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.LblKopf4.TextKey = ""
        Me.LblKopf4.UseCompatibleTextRendering = True
        Me.LblKopf4.UseMnemonic = False
        '
        'LblKopf5
        '
        Me.LblKopf5.BackColor = System.Drawing.Color.Transparent
        Me.LblKopf5.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.LblKopf5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblKopf5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblKopf5.Location = New System.Drawing.Point(471, -5)
        Me.LblKopf5.Name = "LblKopf5"
        Me.LblKopf5.Size = New System.Drawing.Size(88, 20)
        Me.LblKopf5.TabIndex = 50
        Me.LblKopf5.Text = ""
        Me.LblKopf5.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.LblKopf5.TextKey = ""
        Me.LblKopf5.UseCompatibleTextRendering = True
        Me.LblKopf5.UseMnemonic = False
        '
        'LblKopf6
        '
        Me.LblKopf6.BackColor = System.Drawing.Color.Transparent
        Me.LblKopf6.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.LblKopf6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblKopf6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblKopf6.Location = New System.Drawing.Point(563, -5)
        Me.LblKopf6.Name = "LblKopf6"
        Me.LblKopf6.Size = New System.Drawing.Size(134, 20)
        Me.LblKopf6.TabIndex = 49
        Me.LblKopf6.Text = ""
        Me.LblKopf6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.LblKopf6.TextKey = ""
        Me.LblKopf6.UseCompatibleTextRendering = True
        Me.LblKopf6.UseMnemonic = False
        '
        'LblKopf1
        '
        Me.LblKopf1.BackColor = System.Drawing.Color.Transparent
        Me.LblKopf1.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.LblKopf1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblKopf1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblKopf1.Location = New System.Drawing.Point(3, -5)
        Me.LblKopf1.Name = "LblKopf1"
        Me.LblKopf1.Size = New System.Drawing.Size(81, 20)
        Me.LblKopf1.TabIndex = 48
        Me.LblKopf1.Text = ""
        Me.LblKopf1.TextAlign = System.Drawing.ContentAlignment.BottomRight
        Me.LblKopf1.TextKey = ""
        Me.LblKopf1.UseCompatibleTextRendering = True
        Me.LblKopf1.UseMnemonic = False
        '
        'pbBorList
        '
        Me.pbBorList.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbBorList.Location = New System.Drawing.Point(12, 15)
        Me.pbBorList.Name = "pbBorList"
        Me.pbBorList.Size = New System.Drawing.Size(72, 161)
        Me.pbBorList.TabIndex = 38
        Me.pbBorList.TabStop = False
        '
        'LblItem11
        '
        Me.LblItem11.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblItem11.BackColor = System.Drawing.Color.Transparent
        Me.LblItem11.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.LblItem11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblItem11.Location = New System.Drawing.Point(656, 205)
        Me.LblItem11.Name = "LblItem11"
        Me.LblItem11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblItem11.Size = New System.Drawing.Size(27, 20)
        Me.LblItem11.TabIndex = 47
        Me.LblItem11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.LblItem11.UseCompatibleTextRendering = True
        '
        'LblItem22_Reihe
        '
        Me.LblItem22_Reihe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LblItem22_Reihe.AutoSize = True
        Me.LblItem22_Reihe.BackColor = System.Drawing.Color.Transparent
        Me.LblItem22_Reihe.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.LblItem22_Reihe.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblItem22_Reihe.Location = New System.Drawing.Point(370, 177)
        Me.LblItem22_Reihe.Name = "LblItem22_Reihe"
        Me.LblItem22_Reihe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.LblItem22_Reihe.Size = New System.Drawing.Size(316, 27)
        Me.LblItem22_Reihe.TabIndex = 43
        Me.LblItem22_Reihe.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.LblItem22_Reihe.UseCompatibleTextRendering = True
        '
        'pbSpalte10
        '
        Me.pbSpalte10.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbSpalte10.Location = New System.Drawing.Point(594, 15)
        Me.pbSpalte10.Name = "pbSpalte10"
        Me.pbSpalte10.Size = New System.Drawing.Size(92, 161)
        Me.pbSpalte10.TabIndex = 29
        Me.pbSpalte10.TabStop = False
        '
        'pbSpalte9
        '
        Me.pbSpalte9.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbSpalte9.Location = New System.Drawing.Point(544, 15)
        Me.pbSpalte9.Name = "pbSpalte9"
        Me.pbSpalte9.Size = New System.Drawing.Size(50, 161)
        Me.pbSpalte9.TabIndex = 30
        Me.pbSpalte9.TabStop = False
        '
        'pbSpalte8
        '
        Me.pbSpalte8.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbSpalte8.Location = New System.Drawing.Point(494, 15)
        Me.pbSpalte8.Name = "pbSpalte8"
        Me.pbSpalte8.Size = New System.Drawing.Size(50, 161)
        Me.pbSpalte8.TabIndex = 31
        Me.pbSpalte8.TabStop = False
        '
        'pbSpalte7
        '
        Me.pbSpalte7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbSpalte7.Location = New System.Drawing.Point(444, 15)
        Me.pbSpalte7.Name = "pbSpalte7"
        Me.pbSpalte7.Size = New System.Drawing.Size(50, 161)
        Me.pbSpalte7.TabIndex = 32
        Me.pbSpalte7.TabStop = False
        '
        'pbSpalte6
        '
        Me.pbSpalte6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbSpalte6.Location = New System.Drawing.Point(364, 15)
        Me.pbSpalte6.Name = "pbSpalte6"
        Me.pbSpalte6.Size = New System.Drawing.Size(80, 161)
        Me.pbSpalte6.TabIndex = 33
        Me.pbSpalte6.TabStop = False
        '
        'pbSpalte5
        '
        Me.pbSpalte5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbSpalte5.Location = New System.Drawing.Point(314, 15)
        Me.pbSpalte5.Name = "pbSpalte5"
        Me.pbSpalte5.Size = New System.Drawing.Size(50, 161)
        Me.pbSpalte5.TabIndex = 34
        Me.pbSpalte5.TabStop = False
        '
        'pbSpalte3
        '
        Me.pbSpalte3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbSpalte3.Location = New System.Drawing.Point(184, 15)
        Me.pbSpalte3.Name = "pbSpalte3"
        Me.pbSpalte3.Size = New System.Drawing.Size(50, 161)
        Me.pbSpalte3.TabIndex = 36
        Me.pbSpalte3.TabStop = False
        '
        'pbSpalte4
        '
        Me.pbSpalte4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbSpalte4.Location = New System.Drawing.Point(234, 15)
        Me.pbSpalte4.Name = "pbSpalte4"
        Me.pbSpalte4.Size = New System.Drawing.Size(80, 161)
        Me.pbSpalte4.TabIndex = 35
        Me.pbSpalte4.TabStop = False
        '
        'pbSpalte2
        '
        Me.pbSpalte2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbSpalte2.Location = New System.Drawing.Point(134, 15)
        Me.pbSpalte2.Name = "pbSpalte2"
        Me.pbSpalte2.Size = New System.Drawing.Size(50, 161)
        Me.pbSpalte2.TabIndex = 37
        Me.pbSpalte2.TabStop = False
        '
        'pbSpalte1
        '
        Me.pbSpalte1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pbSpalte1.Location = New System.Drawing.Point(84, 15)
        Me.pbSpalte1.Name = "pbSpalte1"
        Me.pbSpalte1.Size = New System.Drawing.Size(50, 161)
        Me.pbSpalte1.TabIndex = 39
        Me.pbSpalte1.TabStop = False
        '
        'LblHinweis
        '
        Me.LblHinweis.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblHinweis.BackColor = System.Drawing.Color.Transparent
        Me.LblHinweis.Font = New System.Drawing.Font(System.Drawing.SystemFonts.DefaultFont.FontFamily, 9.0!)
        Me.LblHinweis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblHinweis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.LblHinweis.Location = New System.Drawing.Point(12, 205)
        Me.LblHinweis.Name = "LblHinweis"
        Me.LblHinweis.Size = New System.Drawing.Size(231, 20)
        Me.LblHinweis.TabIndex = 42
        Me.LblHinweis.TextKey = Nothing
        Me.LblHinweis.UseCompatibleTextRendering = True
        '
        'UserAuslegungItem
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.LblFussLinks)
        Me.Controls.Add(Me.LblItem22_Spalte)
        Me.Controls.Add(Me.LblKopf2)
        Me.Controls.Add(Me.LblKopf3)
        Me.Controls.Add(Me.LblKopf4)
        Me.Controls.Add(Me.LblKopf5)
        Me.Controls.Add(Me.LblKopf6)
        Me.Controls.Add(Me.LblKopf1)
        Me.Controls.Add(Me.pbBorList)
        Me.Controls.Add(Me.LblItem11)
        Me.Controls.Add(Me.LblItem22_Reihe)
        Me.Controls.Add(Me.pbSpalte10)
        Me.Controls.Add(Me.pbSpalte9)
        Me.Controls.Add(Me.pbSpalte8)
        Me.Controls.Add(Me.pbSpalte7)
        Me.Controls.Add(Me.pbSpalte6)
        Me.Controls.Add(Me.pbSpalte5)
        Me.Controls.Add(Me.pbSpalte3)
        Me.Controls.Add(Me.pbSpalte4)
        Me.Controls.Add(Me.pbSpalte2)
        Me.Controls.Add(Me.pbSpalte1)
        Me.Controls.Add(Me.LblHinweis)
        Me.Name = "UserAuslegungItem"
        Me.Size = New System.Drawing.Size(700, 225)
        CType(Me.pbBorList, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSpalte10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSpalte9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSpalte8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSpalte7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSpalte6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSpalte5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSpalte3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSpalte4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSpalte2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbSpalte1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub


    Friend WithEvents LblFussLinks As Galnelio.Controls.Label
    Friend WithEvents LblItem22_Spalte As Galnelio.Controls.LabelLanguage
    Friend WithEvents LblKopf2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LblKopf3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LblKopf4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LblKopf5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LblKopf6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LblKopf1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents pbBorList As Galnelio.Controls.PictureBox
    Friend WithEvents LblItem11 As Galnelio.Controls.Label
    Friend WithEvents LblItem22_Reihe As Galnelio.Controls.Label
    Friend WithEvents pbSpalte10 As Galnelio.Controls.PictureBox
    Friend WithEvents pbSpalte9 As Galnelio.Controls.PictureBox
    Friend WithEvents pbSpalte8 As Galnelio.Controls.PictureBox
    Friend WithEvents pbSpalte7 As Galnelio.Controls.PictureBox
    Friend WithEvents pbSpalte6 As Galnelio.Controls.PictureBox
    Friend WithEvents pbSpalte5 As Galnelio.Controls.PictureBox
    Friend WithEvents pbSpalte3 As Galnelio.Controls.PictureBox
    Friend WithEvents pbSpalte4 As Galnelio.Controls.PictureBox
    Friend WithEvents pbSpalte2 As Galnelio.Controls.PictureBox
    Friend WithEvents pbSpalte1 As Galnelio.Controls.PictureBox
    Friend WithEvents LblHinweis As Galnelio.Controls.LabelLanguage
End Class
End Namespace
