Namespace Renvotro.GUI
Partial Class UserGestellsystem
    Inherits Galnelio.UserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystem))
        Me.cbHolzschraube = New Galnelio.Controls.CheckBoxLanguage()
        Me.comboGrundProfilArt = New Galnelio.Controls.ComboBox()
        Me.labGestellsystemTyp = New Galnelio.Controls.LabelLanguage()
        Me.labGestellsystemSchiene = New Galnelio.Controls.LabelLanguage()
        Me.comboGestellsystemTyp = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboTraegerProfilArt = New Galnelio.Controls.ComboBox()
        Me.labBefestigungsmittel = New Galnelio.Controls.LabelLanguage()
        Me.labGestellsystemTraegerSchiene = New Galnelio.Controls.LabelLanguage()
        Me.comboDachhaken = New Galnelio.Controls.ComboBoxLanguage()
        Me.grpGestellsystem = New Galnelio.Controls.GroupBoxLanguage()
        Me.gbDatenflachdach = New Galnelio.Controls.GroupBoxLanguage()
        Me.tbValue1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbValue2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbValue3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.CheckBox2 = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbValue4 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbValue5 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbValue6 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.gbDatenGB_IR = New Galnelio.Controls.GroupBoxLanguage()
        Me.tbValue7 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.CheckBox3 = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbValue8 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbValue9 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.picTraegerprofil = New Galnelio.Controls.PictureBox()
        Me.comboAustaenderungsWinkel_Grad = New Galnelio.Controls.ComboBoxLanguage()
        Me.picLogo = New Galnelio.Controls.PictureBox()
        Me.picGrundprofil = New Galnelio.Controls.PictureBox()
        Me.comboHolzschraube = New Galnelio.Controls.ComboBoxLanguage()
        Me.picTritonOstWest = New Galnelio.Controls.PictureBox()
        Me.picTritonSued = New Galnelio.Controls.PictureBox()
        Me.labEinheitAufstaenderungswinkel_Grad = New Galnelio.Controls.LabelLanguage()
        Me.comboKlemme = New Galnelio.Controls.ComboBox()
        Me.labKlemme = New Galnelio.Controls.LabelLanguage()
        Me.grpGestellsystem.SuspendLayout()
        Me.gbDatenflachdach.SuspendLayout()
        Me.gbDatenGB_IR.SuspendLayout()
        CType(Me.picTraegerprofil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGrundprofil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTritonOstWest, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picTritonSued, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.cbHolzschraube.BackColor = System.Drawing.Color.White
        Me.cbHolzschraube.Checked = True
        Me.cbHolzschraube.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbHolzschraube.Cursor = System.Windows.Forms.Cursors.Hand
        Me.cbHolzschraube.ForeColor = System.Drawing.Color.Black
        Me.cbHolzschraube.Location = New System.Drawing.Point(25, 125)
        Me.cbHolzschraube.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbHolzschraube.Name = "cbHolzschraube"
        Me.cbHolzschraube.Size = New System.Drawing.Size(22, 24)
        Me.cbHolzschraube.TabIndex = 3
        Me.cbHolzschraube.Text = Nothing
        Me.cbHolzschraube.UseVisualStyleBackColor = True
        Me.cbHolzschraube.Visible = False
        '
        'ComboBox3
        '
        Me.comboTraegerProfilArt.BackColor = System.Drawing.Color.White
        Me.comboTraegerProfilArt.BackColor = System.Drawing.Color.White
        Me.comboTraegerProfilArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboTraegerProfilArt.DropDownWidth = 200
        Me.comboTraegerProfilArt.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.comboTraegerProfilArt.ForeColor = System.Drawing.Color.Black
        Me.comboTraegerProfilArt.ForeColor = System.Drawing.Color.Black
        Me.comboTraegerProfilArt.Location = New System.Drawing.Point(25, 235)
        Me.comboTraegerProfilArt.Name = "comboTraegerProfilArt"
        Me.comboTraegerProfilArt.Size = New System.Drawing.Size(240, 23)
        Me.comboTraegerProfilArt.TabIndex = 11
        '
        'Label3
        '
        Me.labBefestigungsmittel.BackColor = System.Drawing.Color.Transparent
        Me.labBefestigungsmittel.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.labBefestigungsmittel.ForeColor = System.Drawing.Color.Black
        Me.labBefestigungsmittel.ForeColor = System.Drawing.Color.Black
        Me.labBefestigungsmittel.Location = New System.Drawing.Point(20, 160)
        Me.labBefestigungsmittel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labBefestigungsmittel.Name = "labBefestigungsmittel"
        Me.labBefestigungsmittel.Size = New System.Drawing.Size(245, 23)
        Me.labBefestigungsmittel.TabIndex = 10
        Me.labBefestigungsmittel.Tag = "Label3"
        Me.labBefestigungsmittel.Text = "Label3"
        Me.labBefestigungsmittel.Visible = True
        '
        'Label2
        '
        Me.labGestellsystemSchiene.BackColor = System.Drawing.Color.Transparent
        Me.labGestellsystemSchiene.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.labGestellsystemSchiene.ForeColor = System.Drawing.Color.Black
        Me.labGestellsystemSchiene.ForeColor = System.Drawing.Color.Black
        Me.labGestellsystemSchiene.Location = New System.Drawing.Point(20, 75)
        Me.labGestellsystemSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemSchiene.Name = "labGestellsystemSchiene"
        Me.labGestellsystemSchiene.Size = New System.Drawing.Size(245, 23)
        Me.labGestellsystemSchiene.TabIndex = 5
        Me.labGestellsystemSchiene.Tag = "Label2"
        Me.labGestellsystemSchiene.Text = "Label2"
        Me.labGestellsystemSchiene.Visible = True
        '
        'ComboBox2
        '
        Me.comboGrundProfilArt.BackColor = System.Drawing.Color.White
        Me.comboGrundProfilArt.BackColor = System.Drawing.Color.White
        Me.comboGrundProfilArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGrundProfilArt.DropDownWidth = 200
        Me.comboGrundProfilArt.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.comboGrundProfilArt.ForeColor = System.Drawing.Color.Black
        Me.comboGrundProfilArt.ForeColor = System.Drawing.Color.Black
        Me.comboGrundProfilArt.Location = New System.Drawing.Point(25, 100)
        Me.comboGrundProfilArt.Name = "comboGrundProfilArt"
        Me.comboGrundProfilArt.Size = New System.Drawing.Size(240, 23)
        Me.comboGrundProfilArt.Sorted = True
        Me.comboGrundProfilArt.TabIndex = 7
        '
        'ComboBox4
        '
        Me.comboDachhaken.BackColor = System.Drawing.Color.White
        Me.comboDachhaken.BackColor = System.Drawing.Color.White
        Me.comboDachhaken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDachhaken.DropDownWidth = 200
        Me.comboDachhaken.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.comboDachhaken.ForeColor = System.Drawing.Color.Black
        Me.comboDachhaken.ForeColor = System.Drawing.Color.Black
        Me.comboDachhaken.Items.AddRange(New Object() {"Item1", "Item2", "Item3", "Item4"})
        Me.comboDachhaken.Location = New System.Drawing.Point(25, 185)
        Me.comboDachhaken.Name = "comboDachhaken"
        Me.comboDachhaken.Size = New System.Drawing.Size(240, 23)
        Me.comboDachhaken.TabIndex = 11
        '
        'Label4
        '
        Me.labGestellsystemTraegerSchiene.BackColor = System.Drawing.Color.Transparent
        Me.labGestellsystemTraegerSchiene.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.labGestellsystemTraegerSchiene.ForeColor = System.Drawing.Color.Black
        Me.labGestellsystemTraegerSchiene.ForeColor = System.Drawing.Color.Black
        Me.labGestellsystemTraegerSchiene.Location = New System.Drawing.Point(20, 210)
        Me.labGestellsystemTraegerSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTraegerSchiene.Name = "labGestellsystemTraegerSchiene"
        Me.labGestellsystemTraegerSchiene.Size = New System.Drawing.Size(245, 23)
        Me.labGestellsystemTraegerSchiene.TabIndex = 10
        Me.labGestellsystemTraegerSchiene.Tag = "Label4"
        Me.labGestellsystemTraegerSchiene.Text = "Label4"
        Me.labGestellsystemTraegerSchiene.Visible = True
        '
        'Label1
        '
        Me.labGestellsystemTyp.BackColor = System.Drawing.Color.Transparent
        Me.labGestellsystemTyp.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.labGestellsystemTyp.ForeColor = System.Drawing.Color.Black
        Me.labGestellsystemTyp.ForeColor = System.Drawing.Color.Black
        Me.labGestellsystemTyp.Location = New System.Drawing.Point(20, 20)
        Me.labGestellsystemTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTyp.Name = "labGestellsystemTyp"
        Me.labGestellsystemTyp.Size = New System.Drawing.Size(302, 23)
        Me.labGestellsystemTyp.TabIndex = 0
        Me.labGestellsystemTyp.Tag = "Label1"
        Me.labGestellsystemTyp.Text = "Label1"
        Me.labGestellsystemTyp.Visible = True
        '
        'ComboBox1
        '
        Me.comboGestellsystemTyp.BackColor = System.Drawing.Color.White
        Me.comboGestellsystemTyp.BackColor = System.Drawing.Color.White
        Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGestellsystemTyp.DropDownWidth = 200
        Me.comboGestellsystemTyp.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.comboGestellsystemTyp.ForeColor = System.Drawing.Color.Black
        Me.comboGestellsystemTyp.ForeColor = System.Drawing.Color.Black
        Me.comboGestellsystemTyp.Location = New System.Drawing.Point(25, 45)
        Me.comboGestellsystemTyp.Name = "comboGestellsystemTyp"
        Me.comboGestellsystemTyp.Size = New System.Drawing.Size(307, 23)
        Me.comboGestellsystemTyp.TabIndex = 1
        '
        'GroupBox1
        '
        Me.grpGestellsystem.BackColor = System.Drawing.Color.White
        Me.grpGestellsystem.Controls.Add(Me.labKlemme)
        Me.grpGestellsystem.Controls.Add(Me.comboKlemme)
        Me.grpGestellsystem.Controls.Add(Me.labEinheitAufstaenderungswinkel_Grad)
        Me.grpGestellsystem.Controls.Add(Me.picTritonSued)
        Me.grpGestellsystem.Controls.Add(Me.picTritonOstWest)
        Me.grpGestellsystem.Controls.Add(Me.comboAustaenderungsWinkel_Grad)
        Me.grpGestellsystem.Controls.Add(Me.picGrundprofil)
        Me.grpGestellsystem.Controls.Add(Me.picLogo)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemSchiene)
        Me.grpGestellsystem.Controls.Add(Me.comboGrundProfilArt)
        Me.grpGestellsystem.Controls.Add(Me.labBefestigungsmittel)
        Me.grpGestellsystem.Controls.Add(Me.comboTraegerProfilArt)
        Me.grpGestellsystem.Controls.Add(Me.comboDachhaken)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTraegerSchiene)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.comboGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.cbHolzschraube)
        Me.grpGestellsystem.Controls.Add(Me.comboHolzschraube)
        Me.grpGestellsystem.Controls.Add(Me.picTraegerprofil)
        Me.grpGestellsystem.Controls.Add(Me.gbDatenflachdach)
        Me.grpGestellsystem.DoubleBuffered = True
        Me.grpGestellsystem.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGestellsystem.Location = New System.Drawing.Point(0, 0)
        Me.grpGestellsystem.Margin = New System.Windows.Forms.Padding(0)
        Me.grpGestellsystem.Name = "grpGestellsystem"
        Me.grpGestellsystem.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpGestellsystem.Size = New System.Drawing.Size(653, 365)
        Me.grpGestellsystem.TabIndex = 0
        Me.grpGestellsystem.Tag = "GroupBox1"
        Me.grpGestellsystem.Text = "GroupBox1"
        '
        'GroupBox2
        '
        Me.gbDatenflachdach.BackColor = System.Drawing.Color.White
        Me.gbDatenflachdach.Controls.Add(Me.gbDatenGB_IR)
        Me.gbDatenflachdach.Controls.Add(Me.tbValue6)
        Me.gbDatenflachdach.Controls.Add(Me.tbValue5)
        Me.gbDatenflachdach.Controls.Add(Me.tbValue4)
        Me.gbDatenflachdach.Controls.Add(Me.CheckBox2)
        Me.gbDatenflachdach.Controls.Add(Me.tbValue3)
        Me.gbDatenflachdach.Controls.Add(Me.tbValue2)
        Me.gbDatenflachdach.Controls.Add(Me.tbValue1)
        Me.gbDatenflachdach.DoubleBuffered = True
        Me.gbDatenflachdach.Location = New System.Drawing.Point(20, 75)
        Me.gbDatenflachdach.Margin = New System.Windows.Forms.Padding(0)
        Me.gbDatenflachdach.Name = "gbDatenflachdach"
        Me.gbDatenflachdach.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.gbDatenflachdach.Size = New System.Drawing.Size(312, 290)
        Me.gbDatenflachdach.TabIndex = 43
        Me.gbDatenflachdach.Text = Nothing
        '
        'tbValue1
        '
        Me.tbValue1.ActualHeight = 23
        Me.tbValue1.AllowEdit = True
        Me.tbValue1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbValue1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbValue1.Location = New System.Drawing.Point(5, 72)
        Me.tbValue1.Name = "tbValue1"
        Me.tbValue1.NumbersOnly = True
        Me.tbValue1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbValue1.Size = New System.Drawing.Size(295, 23)
        Me.tbValue1.TabIndex = 35
        Me.tbValue1.Tag = "tbValue1"
        Me.tbValue1.Text = "tbValue1"
        Me.tbValue1.TextUnit = "Einheit"
        Me.tbValue1.TextValue = "0"
        Me.tbValue1.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbValue1.WidthDesc = 175
        Me.tbValue1.WidthValue = 60
        '
        'tbValue2
        '
        Me.tbValue2.ActualHeight = 23
        Me.tbValue2.AllowEdit = True
        Me.tbValue2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbValue2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbValue2.Location = New System.Drawing.Point(5, 96)
        Me.tbValue2.Name = "tbValue2"
        Me.tbValue2.NumbersOnly = True
        Me.tbValue2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbValue2.Size = New System.Drawing.Size(245, 23)
        Me.tbValue2.TabIndex = 36
        Me.tbValue2.Tag = "tbValue2"
        Me.tbValue2.Text = "tbValue2"
        Me.tbValue2.TextUnit = "Einheit"
        Me.tbValue2.TextValue = ""
        Me.tbValue2.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbValue2.WidthDesc = 175
        Me.tbValue2.WidthUnit = 0
        Me.tbValue2.WidthValue = 60
        '
        'tbValue3
        '
        Me.tbValue3.ActualHeight = 23
        Me.tbValue3.AllowEdit = True
        Me.tbValue3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbValue3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbValue3.Location = New System.Drawing.Point(5, 1)
        Me.tbValue3.Name = "tbValue3"
        Me.tbValue3.NumbersOnly = True
        Me.tbValue3.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbValue3.Size = New System.Drawing.Size(235, 23)
        Me.tbValue3.TabIndex = 37
        Me.tbValue3.Tag = "tbValue3"
        Me.tbValue3.Text = "tbValue3"
        Me.tbValue3.TextUnit = "Einheit"
        Me.tbValue3.TextValue = ""
        Me.tbValue3.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbValue3.WidthDesc = 175
        Me.tbValue3.WidthUnit = 0
        Me.tbValue3.WidthValue = 50
        '
        'CheckBox2
        '
        Me.CheckBox2.BackColor = System.Drawing.Color.White
        Me.CheckBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBox2.ForeColor = System.Drawing.Color.Black
        Me.CheckBox2.Location = New System.Drawing.Point(5, 26)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(296, 23)
        Me.CheckBox2.TabIndex = 38
        Me.CheckBox2.Tag = "CheckBox2"
        Me.CheckBox2.Text = "CheckBox2"
        Me.CheckBox2.UseVisualStyleBackColor = True
        Me.CheckBox2.Visible = True
        '
        'tbValue4
        '
        Me.tbValue4.ActualHeight = 23
        Me.tbValue4.AllowEdit = True
        Me.tbValue4.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbValue4.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbValue4.Location = New System.Drawing.Point(5, 96)
        Me.tbValue4.Name = "tbValue4"
        Me.tbValue4.NumbersOnly = True
        Me.tbValue4.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbValue4.Size = New System.Drawing.Size(305, 23)
        Me.tbValue4.TabIndex = 39
        Me.tbValue4.Tag = "tbValue4"
        Me.tbValue4.Text = "tbValue4"
        Me.tbValue4.TextUnit = "Einheit"
        Me.tbValue4.TextValue = "0"
        Me.tbValue4.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbValue4.WidthDesc = 175
        Me.tbValue4.WidthUnit = 60
        Me.tbValue4.WidthValue = 60
        '
        'tbValue5
        '
        Me.tbValue5.ActualHeight = 23
        Me.tbValue5.AllowEdit = True
        Me.tbValue5.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbValue5.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbValue5.Location = New System.Drawing.Point(5, 119)
        Me.tbValue5.Name = "tbValue5"
        Me.tbValue5.NumbersOnly = True
        Me.tbValue5.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbValue5.Size = New System.Drawing.Size(245, 23)
        Me.tbValue5.TabIndex = 40
        Me.tbValue5.Tag = "tbValue2"
        Me.tbValue5.Text = "tbValue2"
        Me.tbValue5.TextUnit = "Einheit"
        Me.tbValue5.TextValue = ""
        Me.tbValue5.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbValue5.WidthDesc = 175
        Me.tbValue5.WidthUnit = 0
        Me.tbValue5.WidthValue = 60
        '
        'tbValue6
        '
        Me.tbValue6.ActualHeight = 23
        Me.tbValue6.AllowEdit = True
        Me.tbValue6.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbValue6.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbValue6.Location = New System.Drawing.Point(5, 119)
        Me.tbValue6.Name = "tbValue6"
        Me.tbValue6.NumbersOnly = True
        Me.tbValue6.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbValue6.Size = New System.Drawing.Size(235, 23)
        Me.tbValue6.TabIndex = 41
        Me.tbValue6.Tag = "tbValue6"
        Me.tbValue6.Text = "tbValue6"
        Me.tbValue6.TextUnit = "Einheit"
        Me.tbValue6.TextValue = ""
        Me.tbValue6.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbValue6.WidthDesc = 175
        Me.tbValue6.WidthUnit = 0
        Me.tbValue6.WidthValue = 50
        '
        'GroupBox3
        '
        Me.gbDatenGB_IR.BackColor = System.Drawing.Color.White
        Me.gbDatenGB_IR.Controls.Add(Me.tbValue9)
        Me.gbDatenGB_IR.Controls.Add(Me.tbValue8)
        Me.gbDatenGB_IR.Controls.Add(Me.CheckBox3)
        Me.gbDatenGB_IR.Controls.Add(Me.tbValue7)
        Me.gbDatenGB_IR.DoubleBuffered = True
        Me.gbDatenGB_IR.Location = New System.Drawing.Point(4, 119)
        Me.gbDatenGB_IR.Margin = New System.Windows.Forms.Padding(0)
        Me.gbDatenGB_IR.Name = "gbDatenGB_IR"
        Me.gbDatenGB_IR.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.gbDatenGB_IR.Size = New System.Drawing.Size(308, 171)
        Me.gbDatenGB_IR.TabIndex = 42
        Me.gbDatenGB_IR.Text = Nothing
        '
        'tbValue7
        '
        Me.tbValue7.ActualHeight = 23
        Me.tbValue7.AllowEdit = True
        Me.tbValue7.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbValue7.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbValue7.Location = New System.Drawing.Point(0, 2)
        Me.tbValue7.Name = "tbValue7"
        Me.tbValue7.NumbersOnly = True
        Me.tbValue7.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbValue7.Size = New System.Drawing.Size(305, 23)
        Me.tbValue7.TabIndex = 43
        Me.tbValue7.Tag = "tbValue7"
        Me.tbValue7.Text = "tbValue7"
        Me.tbValue7.TextUnit = "Einheit"
        Me.tbValue7.TextValue = "0"
        Me.tbValue7.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbValue7.WidthDesc = 175
        Me.tbValue7.WidthUnit = 60
        Me.tbValue7.WidthValue = 60
        '
        'CheckBox3
        '
        Me.CheckBox3.BackColor = System.Drawing.Color.White
        Me.CheckBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBox3.ForeColor = System.Drawing.Color.Black
        Me.CheckBox3.Location = New System.Drawing.Point(0, 25)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(424, 23)
        Me.CheckBox3.TabIndex = 44
        Me.CheckBox3.Tag = "CheckBox3"
        Me.CheckBox3.Text = "CheckBox3"
        Me.CheckBox3.UseVisualStyleBackColor = True
        Me.CheckBox3.Visible = True
        '
        'tbValue8
        '
        Me.tbValue8.ActualHeight = 23
        Me.tbValue8.AllowEdit = True
        Me.tbValue8.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbValue8.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbValue8.Location = New System.Drawing.Point(0, 85)
        Me.tbValue8.Name = "tbValue8"
        Me.tbValue8.NumbersOnly = True
        Me.tbValue8.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbValue8.Size = New System.Drawing.Size(305, 23)
        Me.tbValue8.TabIndex = 46
        Me.tbValue8.Tag = "tbValue8"
        Me.tbValue8.Text = "tbValue8"
        Me.tbValue8.TextUnit = "Einheit"
        Me.tbValue8.TextValue = ""
        Me.tbValue8.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbValue8.WidthDesc = 175
        Me.tbValue8.WidthUnit = 60
        Me.tbValue8.WidthValue = 60
        '
        'tbValue9
        '
        Me.tbValue9.ActualHeight = 23
        Me.tbValue9.AllowEdit = True
        Me.tbValue9.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.tbValue9.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.tbValue9.Location = New System.Drawing.Point(0, 62)
        Me.tbValue9.Name = "tbValue9"
        Me.tbValue9.NumbersOnly = True
        Me.tbValue9.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbValue9.Size = New System.Drawing.Size(305, 23)
        Me.tbValue9.TabIndex = 50
        Me.tbValue9.Tag = "tbValue9"
        Me.tbValue9.Text = "tbValue9"
        Me.tbValue9.TextUnit = "Einheit"
        Me.tbValue9.TextValue = ""
        Me.tbValue9.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbValue9.WidthDesc = 175
        Me.tbValue9.WidthUnit = 60
        Me.tbValue9.WidthValue = 60
        '
        'PictureBox1
        '
        Me.picTraegerprofil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picTraegerprofil.Location = New System.Drawing.Point(480, 239)
        Me.picTraegerprofil.Name = "picTraegerprofil"
        Me.picTraegerprofil.Size = New System.Drawing.Size(133, 97)
        Me.picTraegerprofil.TabIndex = 26
        Me.picTraegerprofil.TabStop = False
        '
        'ComboBox5
        '
        Me.comboHolzschraube.BackColor = System.Drawing.Color.White
        Me.comboHolzschraube.BackColor = System.Drawing.Color.White
        Me.comboHolzschraube.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboHolzschraube.DropDownWidth = 400
        Me.comboHolzschraube.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.comboHolzschraube.ForeColor = System.Drawing.Color.Black
        Me.comboHolzschraube.ForeColor = System.Drawing.Color.Black
        Me.comboHolzschraube.Items.AddRange(New Object() {"Item1", "Item2", "Item3", "Item4"})
        Me.comboHolzschraube.Location = New System.Drawing.Point(51, 125)
        Me.comboHolzschraube.Name = "comboHolzschraube"
        Me.comboHolzschraube.Size = New System.Drawing.Size(214, 23)
        Me.comboHolzschraube.Sorted = True
        Me.comboHolzschraube.TabIndex = 23
        '
        'PictureBox2
        '
        Me.picLogo.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.picLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picLogo.Location = New System.Drawing.Point(480, 42)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(129, 89)
        Me.picLogo.TabIndex = 24
        Me.picLogo.TabStop = False
        '
        'PictureBox3
        '
        Me.picGrundprofil.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picGrundprofil.Location = New System.Drawing.Point(480, 136)
        Me.picGrundprofil.Name = "picGrundprofil"
        Me.picGrundprofil.Size = New System.Drawing.Size(133, 97)
        Me.picGrundprofil.TabIndex = 25
        Me.picGrundprofil.TabStop = False
        '
        'ComboBox6
        '
        Me.comboAustaenderungsWinkel_Grad.BackColor = System.Drawing.Color.White
        Me.comboAustaenderungsWinkel_Grad.BackColor = System.Drawing.Color.White
        Me.comboAustaenderungsWinkel_Grad.DisplayMember = "Name"
        Me.comboAustaenderungsWinkel_Grad.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboAustaenderungsWinkel_Grad.DropDownWidth = 200
        Me.comboAustaenderungsWinkel_Grad.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.comboAustaenderungsWinkel_Grad.ForeColor = System.Drawing.Color.Black
        Me.comboAustaenderungsWinkel_Grad.ForeColor = System.Drawing.Color.Black
        Me.comboAustaenderungsWinkel_Grad.Location = New System.Drawing.Point(338, 45)
        Me.comboAustaenderungsWinkel_Grad.Name = "comboAustaenderungsWinkel_Grad"
        Me.comboAustaenderungsWinkel_Grad.Size = New System.Drawing.Size(91, 23)
        Me.comboAustaenderungsWinkel_Grad.Sorted = True
        Me.comboAustaenderungsWinkel_Grad.TabIndex = 27
        '
        'PictureBox4
        '
        Me.picTritonOstWest.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.picTritonOstWest.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picTritonOstWest.Enabled = False
        Me.picTritonOstWest.Location = New System.Drawing.Point(341, 136)
        Me.picTritonOstWest.Name = "picTritonOstWest"
        Me.picTritonOstWest.Size = New System.Drawing.Size(133, 97)
        Me.picTritonOstWest.TabIndex = 28
        Me.picTritonOstWest.TabStop = False
        Me.picTritonOstWest.Visible = False
        '
        'PictureBox5
        '
        Me.picTritonSued.BackgroundImage = CType(resources.GetObject("PictureBox5.BackgroundImage"), System.Drawing.Image)
        Me.picTritonSued.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picTritonSued.Enabled = False
        Me.picTritonSued.Location = New System.Drawing.Point(341, 136)
        Me.picTritonSued.Name = "picTritonSued"
        Me.picTritonSued.Size = New System.Drawing.Size(133, 97)
        Me.picTritonSued.TabIndex = 29
        Me.picTritonSued.TabStop = False
        Me.picTritonSued.Visible = False
        '
        'Label5
        '
        Me.labEinheitAufstaenderungswinkel_Grad.BackColor = System.Drawing.Color.Transparent
        Me.labEinheitAufstaenderungswinkel_Grad.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.labEinheitAufstaenderungswinkel_Grad.ForeColor = System.Drawing.Color.Black
        Me.labEinheitAufstaenderungswinkel_Grad.ForeColor = System.Drawing.Color.Black
        Me.labEinheitAufstaenderungswinkel_Grad.Location = New System.Drawing.Point(432, 44)
        Me.labEinheitAufstaenderungswinkel_Grad.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labEinheitAufstaenderungswinkel_Grad.Name = "labEinheitAufstaenderungswinkel_Grad"
        Me.labEinheitAufstaenderungswinkel_Grad.Size = New System.Drawing.Size(57, 23)
        Me.labEinheitAufstaenderungswinkel_Grad.TabIndex = 32
        Me.labEinheitAufstaenderungswinkel_Grad.Tag = "Label5"
        Me.labEinheitAufstaenderungswinkel_Grad.Text = "Label5"
        Me.labEinheitAufstaenderungswinkel_Grad.Visible = True
        '
        'ComboBox7
        '
        Me.comboKlemme.BackColor = System.Drawing.Color.White
        Me.comboKlemme.BackColor = System.Drawing.Color.White
        Me.comboKlemme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboKlemme.DropDownWidth = 200
        Me.comboKlemme.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.comboKlemme.ForeColor = System.Drawing.Color.Black
        Me.comboKlemme.ForeColor = System.Drawing.Color.Black
        Me.comboKlemme.Location = New System.Drawing.Point(25, 285)
        Me.comboKlemme.Name = "comboKlemme"
        Me.comboKlemme.Size = New System.Drawing.Size(240, 23)
        Me.comboKlemme.TabIndex = 34
        '
        'Label6
        '
        Me.labKlemme.BackColor = System.Drawing.Color.Transparent
        Me.labKlemme.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.labKlemme.ForeColor = System.Drawing.Color.Black
        Me.labKlemme.ForeColor = System.Drawing.Color.Black
        Me.labKlemme.Location = New System.Drawing.Point(20, 260)
        Me.labKlemme.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labKlemme.Name = "labKlemme"
        Me.labKlemme.Size = New System.Drawing.Size(245, 23)
        Me.labKlemme.TabIndex = 33
        Me.labKlemme.Tag = "Label6"
        Me.labKlemme.Text = "Label6"
        Me.labKlemme.Visible = True
        '
        'UserGestellsystem
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpGestellsystem)
        Me.Name = "UserGestellsystem"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.Tag = "UserGestellsystem"
        Me.grpGestellsystem.ResumeLayout(False)
        Me.gbDatenflachdach.ResumeLayout(False)
        Me.gbDatenGB_IR.ResumeLayout(False)
        CType(Me.picTraegerprofil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGrundprofil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTritonOstWest, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picTritonSued, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
