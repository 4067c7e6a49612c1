Namespace GUI.PVGenerator
Partial Class UserMenuDachzeichnung
    Inherits Galnelio.UserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MenuStripMainCadMenu1 = New Galnelio.Controls.MenuStrip()
        Me.ToolStripMenuItem1 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem2 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem3 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem4 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem5 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem6 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem7 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem8 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem9 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem10 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem11 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem12 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem13 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem14 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem15 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem16 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem17 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem18 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem19 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem20 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem21 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem22 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem23 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem24 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem25 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem26 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem27 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem28 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem29 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem30 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripMenuItem31 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem32 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem33 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem34 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem35 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem36 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem37 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem38 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem39 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem40 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem41 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem42 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem43 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem44 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem45 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem46 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem47 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem48 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.ToolStripMenuItem49 = New Galnelio.Controls.Menue.ToolStripMenuItemLanguage()
        Me.MenuStripMainCadMenu1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStripMainCadMenu1
        '
        Me.MenuStripMainCadMenu1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MenuStripMainCadMenu1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.MenuStripMainCadMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripSeparator1, Me.ToolStripMenuItem3, Me.ToolStripMenuItem4, Me.ToolStripSeparator2, Me.ToolStripMenuItem5, Me.ToolStripSeparator6, Me.ToolStripMenuItem30, Me.ToolStripTextBox1, Me.ToolStripMenuItem31, Me.ToolStripMenuItem32, Me.ToolStripSeparator7, Me.ToolStripMenuItem37, Me.ToolStripSeparator8, Me.ToolStripMenuItem42, Me.ToolStripMenuItem43, Me.ToolStripSeparator9, Me.ToolStripMenuItem44, Me.ToolStripSeparator10, Me.ToolStripMenuItem22, Me.ToolStripMenuItem23, Me.ToolStripSeparator13, Me.ToolStripMenuItem48, Me.ToolStripMenuItem49})
        Me.MenuStripMainCadMenu1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStripMainCadMenu1.Name = "MenuStripMainCadMenu1"
        Me.MenuStripMainCadMenu1.Padding = New System.Windows.Forms.Padding(2)
        Me.MenuStripMainCadMenu1.ShowItemToolTips = True
        Me.MenuStripMainCadMenu1.Size = New System.Drawing.Size(891, 34)
        Me.MenuStripMainCadMenu1.TabIndex = 0
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(12, 30)
        Me.ToolStripMenuItem1.TextKey = Nothing
        Me.ToolStripMenuItem1.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(12, 30)
        Me.ToolStripMenuItem2.TextKey = Nothing
        Me.ToolStripMenuItem2.ToolTipTextKey = Nothing
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.AutoSize = False
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(12, 30)
        Me.ToolStripMenuItem3.TextKey = Nothing
        Me.ToolStripMenuItem3.ToolTipText = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.ToolTipTextKey = "ToolStripMenuItem3"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(12, 30)
        Me.ToolStripMenuItem4.TextKey = Nothing
        Me.ToolStripMenuItem4.ToolTipText = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.ToolTipTextKey = "ToolStripMenuItem4"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem6, Me.ToolStripMenuItem7, Me.ToolStripSeparator3, Me.ToolStripMenuItem20, Me.ToolStripSeparator5, Me.ToolStripMenuItem29})
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(12, 30)
        Me.ToolStripMenuItem5.TextKey = Nothing
        Me.ToolStripMenuItem5.ToolTipText = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.ToolTipTextKey = "ToolStripMenuItem5"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(313, 22)
        Me.ToolStripMenuItem6.Text = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.TextKey = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem8, Me.ToolStripMenuItem9, Me.ToolStripMenuItem10, Me.ToolStripMenuItem11, Me.ToolStripMenuItem12, Me.ToolStripMenuItem13, Me.ToolStripMenuItem14, Me.ToolStripMenuItem15, Me.ToolStripMenuItem16, Me.ToolStripMenuItem17, Me.ToolStripMenuItem18, Me.ToolStripMenuItem19})
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(313, 22)
        Me.ToolStripMenuItem7.Text = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.TextKey = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem8
        '
        Me.ToolStripMenuItem8.Name = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem8.Text = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.TextKey = "ToolStripMenuItem8"
        Me.ToolStripMenuItem8.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem9
        '
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem9.Text = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.TextKey = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem10
        '
        Me.ToolStripMenuItem10.Name = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem10.Text = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.TextKey = "ToolStripMenuItem10"
        Me.ToolStripMenuItem10.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem11
        '
        Me.ToolStripMenuItem11.Name = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem11.Text = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.TextKey = "ToolStripMenuItem11"
        Me.ToolStripMenuItem11.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem12
        '
        Me.ToolStripMenuItem12.Name = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem12.Text = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.TextKey = "ToolStripMenuItem12"
        Me.ToolStripMenuItem12.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem13
        '
        Me.ToolStripMenuItem13.Name = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem13.Text = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.TextKey = "ToolStripMenuItem13"
        Me.ToolStripMenuItem13.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem14
        '
        Me.ToolStripMenuItem14.Name = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem14.Text = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.TextKey = "ToolStripMenuItem14"
        Me.ToolStripMenuItem14.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem15
        '
        Me.ToolStripMenuItem15.Name = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem15.Text = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.TextKey = "ToolStripMenuItem15"
        Me.ToolStripMenuItem15.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem16.Text = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.TextKey = "ToolStripMenuItem16"
        Me.ToolStripMenuItem16.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem17.Text = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.TextKey = "ToolStripMenuItem17"
        Me.ToolStripMenuItem17.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem18.Text = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.TextKey = "ToolStripMenuItem18"
        Me.ToolStripMenuItem18.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.Size = New System.Drawing.Size(203, 22)
        Me.ToolStripMenuItem19.Text = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.TextKey = "ToolStripMenuItem19"
        Me.ToolStripMenuItem19.ToolTipTextKey = Nothing
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(310, 6)
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem21, Me.ToolStripSeparator4, Me.ToolStripMenuItem24, Me.ToolStripMenuItem25, Me.ToolStripMenuItem26, Me.ToolStripMenuItem27, Me.ToolStripMenuItem28})
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.Size = New System.Drawing.Size(313, 22)
        Me.ToolStripMenuItem20.Text = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.TextKey = "ToolStripMenuItem20"
        Me.ToolStripMenuItem20.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.Size = New System.Drawing.Size(525, 22)
        Me.ToolStripMenuItem21.Text = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.TextKey = "ToolStripMenuItem21"
        Me.ToolStripMenuItem21.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        Me.ToolStripMenuItem22.Size = New System.Drawing.Size(12, 30)
        Me.ToolStripMenuItem22.Text = Nothing
        Me.ToolStripMenuItem22.TextKey = Nothing
        Me.ToolStripMenuItem22.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem23
        '
        Me.ToolStripMenuItem23.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripMenuItem23.Name = "ToolStripMenuItem23"
        Me.ToolStripMenuItem23.Size = New System.Drawing.Size(12, 30)
        Me.ToolStripMenuItem23.Text = Nothing
        Me.ToolStripMenuItem23.TextKey = Nothing
        Me.ToolStripMenuItem23.ToolTipTextKey = Nothing
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(522, 6)
        '
        'ToolStripMenuItem24
        '
        Me.ToolStripMenuItem24.Name = "ToolStripMenuItem24"
        Me.ToolStripMenuItem24.Size = New System.Drawing.Size(525, 22)
        Me.ToolStripMenuItem24.Text = "ToolStripMenuItem24"
        Me.ToolStripMenuItem24.TextKey = "ToolStripMenuItem24"
        Me.ToolStripMenuItem24.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem25
        '
        Me.ToolStripMenuItem25.Name = "ToolStripMenuItem25"
        Me.ToolStripMenuItem25.Size = New System.Drawing.Size(525, 22)
        Me.ToolStripMenuItem25.Text = "ToolStripMenuItem25"
        Me.ToolStripMenuItem25.TextKey = "ToolStripMenuItem25"
        Me.ToolStripMenuItem25.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem26
        '
        Me.ToolStripMenuItem26.Name = "ToolStripMenuItem26"
        Me.ToolStripMenuItem26.Size = New System.Drawing.Size(525, 22)
        Me.ToolStripMenuItem26.Text = "ToolStripMenuItem26"
        Me.ToolStripMenuItem26.TextKey = "ToolStripMenuItem26"
        Me.ToolStripMenuItem26.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem27
        '
        Me.ToolStripMenuItem27.Name = "ToolStripMenuItem27"
        Me.ToolStripMenuItem27.Size = New System.Drawing.Size(525, 22)
        Me.ToolStripMenuItem27.Text = "ToolStripMenuItem27"
        Me.ToolStripMenuItem27.TextKey = "ToolStripMenuItem27"
        Me.ToolStripMenuItem27.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem28
        '
        Me.ToolStripMenuItem28.Name = "ToolStripMenuItem28"
        Me.ToolStripMenuItem28.Size = New System.Drawing.Size(525, 22)
        Me.ToolStripMenuItem28.Text = "ToolStripMenuItem28"
        Me.ToolStripMenuItem28.TextKey = "ToolStripMenuItem28"
        Me.ToolStripMenuItem28.ToolTipTextKey = Nothing
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(310, 6)
        '
        'ToolStripMenuItem29
        '
        Me.ToolStripMenuItem29.Name = "ToolStripMenuItem29"
        Me.ToolStripMenuItem29.Size = New System.Drawing.Size(313, 22)
        Me.ToolStripMenuItem29.Text = "ToolStripMenuItem29"
        Me.ToolStripMenuItem29.TextKey = "ToolStripMenuItem29"
        Me.ToolStripMenuItem29.ToolTipTextKey = Nothing
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripMenuItem30
        '
        Me.ToolStripMenuItem30.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripMenuItem30.Name = "ToolStripMenuItem30"
        Me.ToolStripMenuItem30.Size = New System.Drawing.Size(247, 30)
        Me.ToolStripMenuItem30.Text = "ToolStripMenuItem30"
        Me.ToolStripMenuItem30.TextKey = "ToolStripMenuItem30"
        Me.ToolStripMenuItem30.ToolTipTextKey = Nothing
        '
        'ToolStripTextBox1
        '
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        Me.ToolStripTextBox1.Size = New System.Drawing.Size(40, 30)
        Me.ToolStripTextBox1.Text = "0"
        Me.ToolStripTextBox1.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ToolStripMenuItem31
        '
        Me.ToolStripMenuItem31.Name = "ToolStripMenuItem31"
        Me.ToolStripMenuItem31.Size = New System.Drawing.Size(127, 30)
        Me.ToolStripMenuItem31.Text = "ToolStripMenuItem31"
        Me.ToolStripMenuItem31.TextKey = "ToolStripMenuItem31"
        Me.ToolStripMenuItem31.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem32
        '
        Me.ToolStripMenuItem32.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem33, Me.ToolStripMenuItem34, Me.ToolStripMenuItem35, Me.ToolStripMenuItem36})
        Me.ToolStripMenuItem32.Name = "ToolStripMenuItem32"
        Me.ToolStripMenuItem32.Size = New System.Drawing.Size(12, 30)
        Me.ToolStripMenuItem32.TextKey = Nothing
        Me.ToolStripMenuItem32.ToolTipText = "ToolStripMenuItem32"
        Me.ToolStripMenuItem32.ToolTipTextKey = "ToolStripMenuItem32"
        '
        'ToolStripMenuItem33
        '
        Me.ToolStripMenuItem33.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.ToolStripMenuItem33.Name = "ToolStripMenuItem33"
        Me.ToolStripMenuItem33.Size = New System.Drawing.Size(350, 22)
        Me.ToolStripMenuItem33.Text = "ToolStripMenuItem33"
        Me.ToolStripMenuItem33.TextKey = "ToolStripMenuItem33"
        Me.ToolStripMenuItem33.ToolTipText = "ToolStripMenuItem33"
        Me.ToolStripMenuItem33.ToolTipTextKey = "ToolStripMenuItem33"
        '
        'ToolStripMenuItem34
        '
        Me.ToolStripMenuItem34.Name = "ToolStripMenuItem34"
        Me.ToolStripMenuItem34.Size = New System.Drawing.Size(350, 22)
        Me.ToolStripMenuItem34.Text = "ToolStripMenuItem34"
        Me.ToolStripMenuItem34.TextKey = "ToolStripMenuItem34"
        Me.ToolStripMenuItem34.ToolTipText = "ToolStripMenuItem34"
        Me.ToolStripMenuItem34.ToolTipTextKey = "ToolStripMenuItem34"
        '
        'ToolStripMenuItem35
        '
        Me.ToolStripMenuItem35.Name = "ToolStripMenuItem35"
        Me.ToolStripMenuItem35.Size = New System.Drawing.Size(350, 22)
        Me.ToolStripMenuItem35.Text = "ToolStripMenuItem35"
        Me.ToolStripMenuItem35.TextKey = "ToolStripMenuItem35"
        Me.ToolStripMenuItem35.ToolTipText = "ToolStripMenuItem35"
        Me.ToolStripMenuItem35.ToolTipTextKey = "ToolStripMenuItem35"
        '
        'ToolStripMenuItem36
        '
        Me.ToolStripMenuItem36.Name = "ToolStripMenuItem36"
        Me.ToolStripMenuItem36.Size = New System.Drawing.Size(350, 22)
        Me.ToolStripMenuItem36.Text = "ToolStripMenuItem36"
        Me.ToolStripMenuItem36.TextKey = "ToolStripMenuItem36"
        Me.ToolStripMenuItem36.ToolTipText = "ToolStripMenuItem36"
        Me.ToolStripMenuItem36.ToolTipTextKey = "ToolStripMenuItem36"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripMenuItem37
        '
        Me.ToolStripMenuItem37.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem38, Me.ToolStripMenuItem39, Me.ToolStripMenuItem40, Me.ToolStripMenuItem41})
        Me.ToolStripMenuItem37.Name = "ToolStripMenuItem37"
        Me.ToolStripMenuItem37.Size = New System.Drawing.Size(12, 30)
        Me.ToolStripMenuItem37.TextKey = Nothing
        Me.ToolStripMenuItem37.ToolTipText = "ToolStripMenuItem37"
        Me.ToolStripMenuItem37.ToolTipTextKey = "ToolStripMenuItem37"
        '
        'ToolStripMenuItem38
        '
        Me.ToolStripMenuItem38.Name = "ToolStripMenuItem38"
        Me.ToolStripMenuItem38.Size = New System.Drawing.Size(67, 22)
        Me.ToolStripMenuItem38.TextKey = Nothing
        Me.ToolStripMenuItem38.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem39
        '
        Me.ToolStripMenuItem39.Name = "ToolStripMenuItem39"
        Me.ToolStripMenuItem39.Size = New System.Drawing.Size(67, 22)
        Me.ToolStripMenuItem39.TextKey = Nothing
        Me.ToolStripMenuItem39.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem40
        '
        Me.ToolStripMenuItem40.Name = "ToolStripMenuItem40"
        Me.ToolStripMenuItem40.Size = New System.Drawing.Size(67, 22)
        Me.ToolStripMenuItem40.TextKey = Nothing
        Me.ToolStripMenuItem40.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem41
        '
        Me.ToolStripMenuItem41.Name = "ToolStripMenuItem41"
        Me.ToolStripMenuItem41.Size = New System.Drawing.Size(67, 22)
        Me.ToolStripMenuItem41.TextKey = Nothing
        Me.ToolStripMenuItem41.ToolTipTextKey = Nothing
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripMenuItem42
        '
        Me.ToolStripMenuItem42.AutoSize = False
        Me.ToolStripMenuItem42.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripMenuItem42.Name = "ToolStripMenuItem42"
        Me.ToolStripMenuItem42.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripMenuItem42.TextKey = Nothing
        Me.ToolStripMenuItem42.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem43
        '
        Me.ToolStripMenuItem43.AutoSize = False
        Me.ToolStripMenuItem43.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripMenuItem43.Name = "ToolStripMenuItem43"
        Me.ToolStripMenuItem43.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripMenuItem43.TextKey = Nothing
        Me.ToolStripMenuItem43.ToolTipTextKey = Nothing
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.AutoSize = False
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripMenuItem44
        '
        Me.ToolStripMenuItem44.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripMenuItem44.Name = "ToolStripMenuItem44"
        Me.ToolStripMenuItem44.Size = New System.Drawing.Size(12, 30)
        Me.ToolStripMenuItem44.TextKey = Nothing
        Me.ToolStripMenuItem44.ToolTipTextKey = Nothing
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.AutoSize = False
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 30)
        '
        'ToolStripMenuItem45
        '
        Me.ToolStripMenuItem45.AutoSize = False
        Me.ToolStripMenuItem45.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripMenuItem45.Name = "ToolStripMenuItem45"
        Me.ToolStripMenuItem45.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripMenuItem45.TextKey = Nothing
        Me.ToolStripMenuItem45.ToolTipTextKey = Nothing
        '
        'ToolStripMenuItem46
        '
        Me.ToolStripMenuItem46.AutoSize = False
        Me.ToolStripMenuItem46.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripMenuItem46.Name = "ToolStripMenuItem46"
        Me.ToolStripMenuItem46.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripMenuItem46.TextKey = Nothing
        Me.ToolStripMenuItem46.ToolTipTextKey = Nothing
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(4, 32)
        '
        'ToolStripMenuItem47
        '
        Me.ToolStripMenuItem47.AutoSize = False
        Me.ToolStripMenuItem47.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripMenuItem47.Name = "ToolStripMenuItem47"
        Me.ToolStripMenuItem47.Size = New System.Drawing.Size(32, 32)
        Me.ToolStripMenuItem47.TextKey = Nothing
        Me.ToolStripMenuItem47.ToolTipTextKey = Nothing
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(4, 32)
        '
        'ToolStripMenuItem48
        '
        Me.ToolStripMenuItem48.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripMenuItem48.Name = "ToolStripMenuItem48"
        Me.ToolStripMenuItem48.Size = New System.Drawing.Size(12, 30)
        Me.ToolStripMenuItem48.TextKey = Nothing
        Me.ToolStripMenuItem48.ToolTipTextKey = "ToolStripMenuItem48"
        '
        'ToolStripMenuItem49
        '
        Me.ToolStripMenuItem49.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripMenuItem49.Name = "ToolStripMenuItem49"
        Me.ToolStripMenuItem49.Size = New System.Drawing.Size(12, 30)
        Me.ToolStripMenuItem49.TextKey = Nothing
        Me.ToolStripMenuItem49.ToolTipTextKey = "ToolStripMenuItem49"
        '
        'UserMenuDachzeichnung
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.Controls.Add(Me.MenuStripMainCadMenu1)
        Me.Name = "UserMenuDachzeichnung"
        Me.Size = New System.Drawing.Size(891, 34)
        Me.MenuStripMainCadMenu1.ResumeLayout(False)
        Me.MenuStripMainCadMenu1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStripMainCadMenu1 As Galnelio.Controls.MenuStrip
    Friend WithEvents ToolStripMenuItem1 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem2 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem3 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem4 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem5 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem6 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem7 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem8 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem9 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem10 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem11 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem12 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem13 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem14 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem15 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem16 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem17 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem18 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem19 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem20 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem21 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem22 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem23 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem24 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem25 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem26 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem27 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem28 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem29 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem30 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripMenuItem31 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem32 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem33 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem34 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem35 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem36 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem37 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem38 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem39 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem40 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem41 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem42 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem43 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem44 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem45 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem46 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem47 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem48 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
    Friend WithEvents ToolStripMenuItem49 As Galnelio.Controls.Menue.ToolStripMenuItemLanguage
End Class

End Namespace
