Namespace Renvotro.GUI
Partial Class UserGestellsystem
    Inherits Galnelio.UserControl

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystem))
        Me.CheckBox1 = New Galnelio.Controls.CheckBoxLanguage()
        Me.ComboBox2 = New Galnelio.Controls.ComboBox()
        Me.Label1 = New Galnelio.Controls.LabelLanguage()
        Me.Label2 = New Galnelio.Controls.LabelLanguage()
        Me.ComboBox1 = New Galnelio.Controls.ComboBoxLanguage()
        Me.ComboBox3 = New Galnelio.Controls.ComboBox()
        Me.Label3 = New Galnelio.Controls.LabelLanguage()
        Me.Label4 = New Galnelio.Controls.LabelLanguage()
        Me.ComboBox4 = New Galnelio.Controls.ComboBoxLanguage()
        Me.GroupBox1 = New Galnelio.Controls.GroupBoxLanguage()
        Me.GroupBox2 = New Galnelio.Controls.GroupBoxLanguage()
        Me.tbValue1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbValue2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbValue3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.CheckBox2 = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbValue4 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbValue5 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbValue6 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.GroupBox3 = New Galnelio.Controls.GroupBoxLanguage()
        Me.tbValue7 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.CheckBox3 = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbValue8 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbValue9 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.PictureBox1 = New Galnelio.Controls.PictureBox()
        Me.ComboBox6 = New Galnelio.Controls.ComboBox()
        Me.PictureBox2 = New Galnelio.Controls.PictureBox()
        Me.PictureBox3 = New Galnelio.Controls.PictureBox()
        Me.ComboBox5 = New Galnelio.Controls.ComboBoxLanguage()
        Me.PictureBox4 = New Galnelio.Controls.PictureBox()
        Me.PictureBox5 = New Galnelio.Controls.PictureBox()
        Me.Label5 = New Galnelio.Controls.LabelLanguage()
        Me.ComboBox7 = New Galnelio.Controls.ComboBox()
        Me.Label6 = New Galnelio.Controls.LabelLanguage()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckBox1
        '
        Me.CheckBox1.BackColor = System.Drawing.Color.White
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBox1.ForeColor = System.Drawing.Color.Black
        Me.CheckBox1.Location = New System.Drawing.Point(25, 125)
        Me.CheckBox1.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(22, 24)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = Nothing
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'ComboBox3
        '
        Me.ComboBox3.BackColor = System.Drawing.Color.White
        Me.ComboBox3.BackColor = System.Drawing.Color.White
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.DropDownWidth = 200
        Me.ComboBox3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ComboBox3.ForeColor = System.Drawing.Color.Black
        Me.ComboBox3.ForeColor = System.Drawing.Color.Black
        Me.ComboBox3.Location = New System.Drawing.Point(25, 235)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(240, 23)
        Me.ComboBox3.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(20, 160)
        Me.Label3.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(245, 23)
        Me.Label3.TabIndex = 10
        Me.Label3.Tag = "Label3"
        Me.Label3.Text = "Label3"
        Me.Label3.Visible = True
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(20, 75)
        Me.Label2.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(245, 23)
        Me.Label2.TabIndex = 5
        Me.Label2.Tag = "Label2"
        Me.Label2.Text = "Label2"
        Me.Label2.Visible = True
        '
        'ComboBox2
        '
        Me.ComboBox2.BackColor = System.Drawing.Color.White
        Me.ComboBox2.BackColor = System.Drawing.Color.White
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.DropDownWidth = 200
        Me.ComboBox2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ComboBox2.ForeColor = System.Drawing.Color.Black
        Me.ComboBox2.ForeColor = System.Drawing.Color.Black
        Me.ComboBox2.Location = New System.Drawing.Point(25, 100)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(240, 23)
        Me.ComboBox2.Sorted = True
        Me.ComboBox2.TabIndex = 7
        '
        'ComboBox4
        '
        Me.ComboBox4.BackColor = System.Drawing.Color.White
        Me.ComboBox4.BackColor = System.Drawing.Color.White
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.DropDownWidth = 200
        Me.ComboBox4.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ComboBox4.ForeColor = System.Drawing.Color.Black
        Me.ComboBox4.ForeColor = System.Drawing.Color.Black
        Me.ComboBox4.Items.AddRange(New Object() {"Item1", "Item2", "Item3", "Item4"})
        Me.ComboBox4.Location = New System.Drawing.Point(25, 185)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(240, 23)
        Me.ComboBox4.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(20, 210)
        Me.Label4.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(245, 23)
        Me.Label4.TabIndex = 10
        Me.Label4.Tag = "Label4"
        Me.Label4.Text = "Label4"
        Me.Label4.Visible = True
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(20, 20)
        Me.Label1.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(302, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Tag = "Label1"
        Me.Label1.Text = "Label1"
        Me.Label1.Visible = True
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.Color.White
        Me.ComboBox1.BackColor = System.Drawing.Color.White
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.DropDownWidth = 200
        Me.ComboBox1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ComboBox1.ForeColor = System.Drawing.Color.Black
        Me.ComboBox1.ForeColor = System.Drawing.Color.Black
        Me.ComboBox1.Location = New System.Drawing.Point(25, 45)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(307, 23)
        Me.ComboBox1.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.White
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.ComboBox7)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.PictureBox5)
        Me.GroupBox1.Controls.Add(Me.PictureBox4)
        Me.GroupBox1.Controls.Add(Me.ComboBox6)
        Me.GroupBox1.Controls.Add(Me.PictureBox3)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ComboBox2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.ComboBox3)
        Me.GroupBox1.Controls.Add(Me.ComboBox4)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.ComboBox5)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.DoubleBuffered = True
        Me.GroupBox1.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.GroupBox1.Size = New System.Drawing.Size(653, 365)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.Tag = "GroupBox1"
        Me.GroupBox1.Text = "GroupBox1"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.GroupBox3)
        Me.GroupBox2.Controls.Add(Me.tbValue6)
        Me.GroupBox2.Controls.Add(Me.tbValue5)
        Me.GroupBox2.Controls.Add(Me.tbValue4)
        Me.GroupBox2.Controls.Add(Me.CheckBox2)
        Me.GroupBox2.Controls.Add(Me.tbValue3)
        Me.GroupBox2.Controls.Add(Me.tbValue2)
        Me.GroupBox2.Controls.Add(Me.tbValue1)
        Me.GroupBox2.DoubleBuffered = True
        Me.GroupBox2.Location = New System.Drawing.Point(20, 75)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.GroupBox2.Size = New System.Drawing.Size(312, 290)
        Me.GroupBox2.TabIndex = 43
        Me.GroupBox2.Text = Nothing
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
        Me.GroupBox3.BackColor = System.Drawing.Color.White
        Me.GroupBox3.Controls.Add(Me.tbValue9)
        Me.GroupBox3.Controls.Add(Me.tbValue8)
        Me.GroupBox3.Controls.Add(Me.CheckBox3)
        Me.GroupBox3.Controls.Add(Me.tbValue7)
        Me.GroupBox3.DoubleBuffered = True
        Me.GroupBox3.Location = New System.Drawing.Point(4, 119)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.GroupBox3.Size = New System.Drawing.Size(308, 171)
        Me.GroupBox3.TabIndex = 42
        Me.GroupBox3.Text = Nothing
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
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox1.Location = New System.Drawing.Point(480, 239)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(133, 97)
        Me.PictureBox1.TabIndex = 26
        Me.PictureBox1.TabStop = False
        '
        'ComboBox5
        '
        Me.ComboBox5.BackColor = System.Drawing.Color.White
        Me.ComboBox5.BackColor = System.Drawing.Color.White
        Me.ComboBox5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox5.DropDownWidth = 400
        Me.ComboBox5.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ComboBox5.ForeColor = System.Drawing.Color.Black
        Me.ComboBox5.ForeColor = System.Drawing.Color.Black
        Me.ComboBox5.Items.AddRange(New Object() {"Item1", "Item2", "Item3", "Item4"})
        Me.ComboBox5.Location = New System.Drawing.Point(51, 125)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(214, 23)
        Me.ComboBox5.Sorted = True
        Me.ComboBox5.TabIndex = 23
        '
        'PictureBox2
        '
        Me.PictureBox2.BackgroundImage = CType(resources.GetObject("PictureBox2.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox2.Location = New System.Drawing.Point(480, 42)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(129, 89)
        Me.PictureBox2.TabIndex = 24
        Me.PictureBox2.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox3.Location = New System.Drawing.Point(480, 136)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(133, 97)
        Me.PictureBox3.TabIndex = 25
        Me.PictureBox3.TabStop = False
        '
        'ComboBox6
        '
        Me.ComboBox6.BackColor = System.Drawing.Color.White
        Me.ComboBox6.BackColor = System.Drawing.Color.White
        Me.ComboBox6.DisplayMember = "Name"
        Me.ComboBox6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox6.DropDownWidth = 200
        Me.ComboBox6.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ComboBox6.ForeColor = System.Drawing.Color.Black
        Me.ComboBox6.ForeColor = System.Drawing.Color.Black
        Me.ComboBox6.Location = New System.Drawing.Point(338, 45)
        Me.ComboBox6.Name = "ComboBox6"
        Me.ComboBox6.Size = New System.Drawing.Size(91, 23)
        Me.ComboBox6.Sorted = True
        Me.ComboBox6.TabIndex = 27
        '
        'PictureBox4
        '
        Me.PictureBox4.BackgroundImage = CType(resources.GetObject("PictureBox4.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox4.Enabled = False
        Me.PictureBox4.Location = New System.Drawing.Point(341, 136)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(133, 97)
        Me.PictureBox4.TabIndex = 28
        Me.PictureBox4.TabStop = False
        Me.PictureBox4.Visible = False
        '
        'PictureBox5
        '
        Me.PictureBox5.BackgroundImage = CType(resources.GetObject("PictureBox5.BackgroundImage"), System.Drawing.Image)
        Me.PictureBox5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.PictureBox5.Enabled = False
        Me.PictureBox5.Location = New System.Drawing.Point(341, 136)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(133, 97)
        Me.PictureBox5.TabIndex = 29
        Me.PictureBox5.TabStop = False
        Me.PictureBox5.Visible = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(432, 44)
        Me.Label5.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(57, 23)
        Me.Label5.TabIndex = 32
        Me.Label5.Tag = "Label5"
        Me.Label5.Text = "Label5"
        Me.Label5.Visible = True
        '
        'ComboBox7
        '
        Me.ComboBox7.BackColor = System.Drawing.Color.White
        Me.ComboBox7.BackColor = System.Drawing.Color.White
        Me.ComboBox7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox7.DropDownWidth = 200
        Me.ComboBox7.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ComboBox7.ForeColor = System.Drawing.Color.Black
        Me.ComboBox7.ForeColor = System.Drawing.Color.Black
        Me.ComboBox7.Location = New System.Drawing.Point(25, 285)
        Me.ComboBox7.Name = "ComboBox7"
        Me.ComboBox7.Size = New System.Drawing.Size(240, 23)
        Me.ComboBox7.TabIndex = 34
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(20, 260)
        Me.Label6.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(245, 23)
        Me.Label6.TabIndex = 33
        Me.Label6.Tag = "Label6"
        Me.Label6.Text = "Label6"
        Me.Label6.Visible = True
        '
        'UserGestellsystem
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "UserGestellsystem"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.Tag = "UserGestellsystem"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
