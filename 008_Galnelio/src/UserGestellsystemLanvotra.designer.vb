Partial Class UserGestellsystemLanvotra
    Inherits Galnelio.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cbHolzschraube = New Galnelio.Controls.CheckBoxLanguage()
        Me.comboGrundProfilArt = New Galnelio.Controls.ComboBox()
        Me.labGestellsystemSchiene = New Galnelio.Controls.LabelLanguage()
        Me.labModulabstandHorizontal_mm = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.comboModulKlemmen = New Galnelio.Controls.ComboBox()
        Me.labModulKlemmen = New Galnelio.Controls.LabelLanguage()
        Me.comboTraegerProfilArt = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboDachhaken = New Galnelio.Controls.ComboBoxLanguage()
        Me.labBefestigungsmittel = New Galnelio.Controls.LabelLanguage()
        Me.labMoeglicheBelegung = New Galnelio.Controls.LabelLanguage()
        Me.comboHolzschraube = New Galnelio.Controls.ComboBoxLanguage()
        Me.grpGestellsystem = New Galnelio.Controls.GroupBoxLanguage()
        Me.labGestellsystemTyp = New Galnelio.Controls.LabelLanguage()
        Me.labGestellsystemTraegerSchiene = New Galnelio.Controls.LabelLanguage()
        Me.comboGestellsystemTyp = New Galnelio.Controls.ComboBoxLanguage()
        Me.grpGestellsystem.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbHolzschraube
        '
        Me.cbHolzschraube.Checked = True
        Me.cbHolzschraube.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbHolzschraube.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cbHolzschraube.Location = New System.Drawing.Point(23, 197)
        Me.cbHolzschraube.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbHolzschraube.Name = "cbHolzschraube"
        Me.cbHolzschraube.Size = New System.Drawing.Size(22, 24)
        Me.cbHolzschraube.TabIndex = 3
        Me.cbHolzschraube.TextID = Nothing
        Me.cbHolzschraube.UseVisualStyleBackColor = False
        '
        'comboGrundProfilArt
        '
        Me.comboGrundProfilArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGrundProfilArt.DropDownWidth = 200
        Me.comboGrundProfilArt.Location = New System.Drawing.Point(337, 276)
        Me.comboGrundProfilArt.Name = "comboGrundProfilArt"
        Me.comboGrundProfilArt.Size = New System.Drawing.Size(303, 22)
        Me.comboGrundProfilArt.Sorted = False
        Me.comboGrundProfilArt.TabIndex = 11
        '
        'labGestellsystemTraegerSchiene
        '
        Me.labGestellsystemTraegerSchiene.Location = New System.Drawing.Point(23, 250)
        Me.labGestellsystemTraegerSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTraegerSchiene.Name = "labGestellsystemTraegerSchiene"
        Me.labGestellsystemTraegerSchiene.Size = New System.Drawing.Size(299, 23)
        Me.labGestellsystemTraegerSchiene.TabIndex = 10
        Me.labGestellsystemTraegerSchiene.Text = ""
        Me.labGestellsystemTraegerSchiene.TextID = ""
        '
        'labModulabstandHorizontal_mm
        '
        Me.labModulabstandHorizontal_mm.AutoSize = True
        Me.labModulabstandHorizontal_mm.Location = New System.Drawing.Point(337, 197)
        Me.labModulabstandHorizontal_mm.Name = "labModulabstandHorizontal_mm"
        Me.labModulabstandHorizontal_mm.Size = New System.Drawing.Size(219, 23)
        Me.labModulabstandHorizontal_mm.TabIndex = 15
        Me.labModulabstandHorizontal_mm.TextID = Nothing
        Me.labModulabstandHorizontal_mm.Description = ""
        Me.labModulabstandHorizontal_mm.Unit = ""
        Me.labModulabstandHorizontal_mm.Value = ""
        Me.labModulabstandHorizontal_mm.DefaultValue = ""
        Me.labModulabstandHorizontal_mm.DescriptionWidth = 150
        Me.labModulabstandHorizontal_mm.ValueWidth = 35
        Me.labModulabstandHorizontal_mm.UnitWidth = 30
        '
        'comboModulKlemmen
        '
        Me.comboModulKlemmen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboModulKlemmen.DropDownWidth = 200
        Me.comboModulKlemmen.Location = New System.Drawing.Point(337, 156)
        Me.comboModulKlemmen.Name = "comboModulKlemmen"
        Me.comboModulKlemmen.Size = New System.Drawing.Size(303, 22)
        Me.comboModulKlemmen.Sorted = True
        Me.comboModulKlemmen.TabIndex = 14
        '
        'labBefestigungsmittel
        '
        Me.labBefestigungsmittel.Location = New System.Drawing.Point(20, 129)
        Me.labBefestigungsmittel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labBefestigungsmittel.Name = "labBefestigungsmittel"
        Me.labBefestigungsmittel.Size = New System.Drawing.Size(171, 23)
        Me.labBefestigungsmittel.TabIndex = 5
        Me.labBefestigungsmittel.Text = "Ausrichtung"
        Me.labBefestigungsmittel.TextID = "Ausrichtung"
        '
        'comboDachhaken
        '
        Me.comboDachhaken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDachhaken.DropDownWidth = 200
        Me.comboDachhaken.Location = New System.Drawing.Point(23, 156)
        Me.comboDachhaken.Name = "comboDachhaken"
        Me.comboDachhaken.Size = New System.Drawing.Size(299, 22)
        Me.comboDachhaken.Sorted = True
        Me.comboDachhaken.TabIndex = 7
        '
        'comboTraegerProfilArt
        '
        Me.comboTraegerProfilArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboTraegerProfilArt.DropDownWidth = 200
        Me.comboTraegerProfilArt.Items.AddRange(New Object() {"", "", "", ""})
        Me.comboTraegerProfilArt.Location = New System.Drawing.Point(23, 276)
        Me.comboTraegerProfilArt.Name = "comboTraegerProfilArt"
        Me.comboTraegerProfilArt.Size = New System.Drawing.Size(299, 22)
        Me.comboTraegerProfilArt.Sorted = False
        Me.comboTraegerProfilArt.TabIndex = 11
        '
        'labGestellsystemSchiene
        '
        Me.labGestellsystemSchiene.Location = New System.Drawing.Point(337, 250)
        Me.labGestellsystemSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemSchiene.Name = "labGestellsystemSchiene"
        Me.labGestellsystemSchiene.Size = New System.Drawing.Size(303, 23)
        Me.labGestellsystemSchiene.TabIndex = 10
        Me.labGestellsystemSchiene.Text = ""
        Me.labGestellsystemSchiene.TextID = ""
        '
        'labGestellsystemTyp
        '
        Me.labGestellsystemTyp.Location = New System.Drawing.Point(20, 31)
        Me.labGestellsystemTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTyp.Name = "labGestellsystemTyp"
        Me.labGestellsystemTyp.Size = New System.Drawing.Size(302, 23)
        Me.labGestellsystemTyp.TabIndex = 0
        Me.labGestellsystemTyp.Text = "Art"
        Me.labGestellsystemTyp.TextID = "Art"
        '
        'comboGestellsystemTyp
        '
        Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGestellsystemTyp.DropDownWidth = 200
        Me.comboGestellsystemTyp.Location = New System.Drawing.Point(23, 57)
        Me.comboGestellsystemTyp.Name = "comboGestellsystemTyp"
        Me.comboGestellsystemTyp.Size = New System.Drawing.Size(299, 22)
        Me.comboGestellsystemTyp.TabIndex = 1
        '
        'grpGestellsystem
        '
        Me.grpGestellsystem.Controls.Add(Me.comboHolzschraube)
        Me.grpGestellsystem.Controls.Add(Me.comboModulKlemmen)
        Me.grpGestellsystem.Controls.Add(Me.labModulKlemmen)
        Me.grpGestellsystem.Controls.Add(Me.cbHolzschraube)
        Me.grpGestellsystem.Controls.Add(Me.comboGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemSchiene)
        Me.grpGestellsystem.Controls.Add(Me.comboTraegerProfilArt)
        Me.grpGestellsystem.Controls.Add(Me.labMoeglicheBelegung)
        Me.grpGestellsystem.Controls.Add(Me.comboGrundProfilArt)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTraegerSchiene)
        Me.grpGestellsystem.Controls.Add(Me.comboDachhaken)
        Me.grpGestellsystem.Controls.Add(Me.labModulabstandHorizontal_mm)
        Me.grpGestellsystem.Controls.Add(Me.labBefestigungsmittel)
        Me.grpGestellsystem.AutoSize = True
        Me.grpGestellsystem.Location = New System.Drawing.Point(0, 0)
        Me.grpGestellsystem.Margin = New System.Windows.Forms.Padding(0)
        Me.grpGestellsystem.Name = "grpGestellsystem"
        Me.grpGestellsystem.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpGestellsystem.Size = New System.Drawing.Size(653, 365)
        Me.grpGestellsystem.TabIndex = 0
        Me.grpGestellsystem.Text = "grpGestellsystem"
        Me.grpGestellsystem.TextID = ""
        '
        'labMoeglicheBelegung
        '
        Me.labMoeglicheBelegung.Location = New System.Drawing.Point(20, 89)
        Me.labMoeglicheBelegung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labMoeglicheBelegung.Name = "labMoeglicheBelegung"
        Me.labMoeglicheBelegung.Size = New System.Drawing.Size(302, 23)
        Me.labMoeglicheBelegung.TabIndex = 20
        Me.labMoeglicheBelegung.Text = ""
        Me.labMoeglicheBelegung.TextID = ""
        '
        'labModulKlemmen
        '
        Me.labModulKlemmen.Location = New System.Drawing.Point(337, 130)
        Me.labModulKlemmen.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labModulKlemmen.Name = "labModulKlemmen"
        Me.labModulKlemmen.Size = New System.Drawing.Size(303, 23)
        Me.labModulKlemmen.TabIndex = 13
        Me.labModulKlemmen.Text = ""
        Me.labModulKlemmen.TextID = ""
        '
        'comboHolzschraube
        '
        Me.comboHolzschraube.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboHolzschraube.DropDownWidth = 400
        Me.comboHolzschraube.Items.AddRange(New Object() {"", "", "", ""})
        Me.comboHolzschraube.Location = New System.Drawing.Point(53, 198)
        Me.comboHolzschraube.Name = "comboHolzschraube"
        Me.comboHolzschraube.Size = New System.Drawing.Size(269, 22)
        Me.comboHolzschraube.Sorted = True
        Me.comboHolzschraube.TabIndex = 23
        '
        'UserGestellsystemLanvotra
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpGestellsystem)
        Me.Name = "UserGestellsystemLanvotra"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.TextID = ""
        Me.grpGestellsystem.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
