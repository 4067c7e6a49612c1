<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystemRALLATIX
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp


#Region "Component Designer generated code"

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystemRALLATIX))
        Me.cbHammerKopf = New Galnelio.Controls.CheckBoxLanguage
        Me.labMoeglicheBelegung = New Galnelio.Controls.LabelLanguage
        Me.comboModulKlemmen = New Galnelio.Controls.ComboBox
        Me.comboHolzschrauben = New Galnelio.Controls.ComboBox
        Me.labDacheindeckung = New Galnelio.Controls.LabelLanguage
        Me.pbKlemme = New Galnelio.Controls.PictureBox
        Me.labModulabstandHorizontal_mm = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.comboTraegerProfilArt = New Galnelio.Controls.ComboBox
        Me.labGestellsystemSchiene = New Galnelio.Controls.LabelLanguage
        Me.labBefestigungsmittel = New Galnelio.Controls.LabelLanguage
        Me.pbGrundprofil = New Galnelio.Controls.PictureBox
        Me.comboDachhaken = New Galnelio.Controls.ComboBoxLanguage
        Me.comboGrundProfilArt = New Galnelio.Controls.ComboBox
        Me.labModulKlemmen = New Galnelio.Controls.LabelLanguage
        Me.pbGestellsystem = New Galnelio.Controls.PictureBox
        Me.labGestellsystemTyp = New Galnelio.Controls.LabelLanguage
        Me.labAnstellwinkel_grad = New Galnelio.Controls.LabelLanguage
        Me.numAnstellwinkel_grad = New Galnelio.Controls.NumericUpDownDecimal
        Me.labAnstellwinkel_gradEinheit = New System.Windows.Forms.Label
        Me.comboDacheindeckung = New Galnelio.Controls.ComboBoxLanguage
        Me.grpGestellsystem = New Galnelio.Controls.GroupBoxLanguage
        Me.pbTraegerprofil = New Galnelio.Controls.PictureBox
        Me.labHammerkopf = New Galnelio.Controls.LabelLanguage
        Me.labGestellsystemTraegerSchiene = New Galnelio.Controls.LabelLanguage
        Me.cbMitAufliegen = New Galnelio.Controls.CheckBoxLanguage
        Me.labTraegerprofil = New Galnelio.Controls.LabelLanguage
        Me.labGrundprofil = New Galnelio.Controls.LabelLanguage
        Me.comboGestellsystemTyp = New Galnelio.Controls.ComboBoxLanguage
        CType(Me.pbKlemme, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbGrundprofil, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbGestellsystem, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAnstellwinkel_grad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpGestellsystem.SuspendLayout()
        CType(Me.pbTraegerprofil, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbHammerKopf
        '
        Me.cbHammerKopf.BackColor = System.Drawing.Color.Transparent
        Me.cbHammerKopf.ForeColor = System.Drawing.Color.Black
        Me.cbHammerKopf.Location = New System.Drawing.Point(23, 197)
        Me.cbHammerKopf.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbHammerKopf.Name = "cbHammerKopf"
        Me.cbHammerKopf.Size = New System.Drawing.Size(22, 24)
        Me.cbHammerKopf.TabIndex = 3
        Me.cbHammerKopf.Text = Nothing
        Me.cbHammerKopf.UseVisualStyleBackColor = False
        '
        'labHammerkopf
        '
        Me.labHammerkopf.BackColor = System.Drawing.Color.Transparent
        Me.labHammerkopf.ForeColor = System.Drawing.Color.Black
        Me.labHammerkopf.Location = New System.Drawing.Point(46, 197)
        Me.labHammerkopf.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labHammerkopf.Name = "labHammerkopf"
        Me.labHammerkopf.Size = New System.Drawing.Size(295, 23)
        Me.labHammerkopf.TabIndex = 2
        Me.labHammerkopf.Text = ""
        Me.labHammerkopf.TextKey = ""
        '
        'comboDachhaken
        '
        Me.comboDachhaken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDachhaken.DropDownWidth = 200
        Me.comboDachhaken.Enabled = False
        Me.comboDachhaken.ForeColor = System.Drawing.Color.Black
        Me.comboDachhaken.Items.AddRange(New Object() {"", "", "", ""})
        Me.comboDachhaken.Location = New System.Drawing.Point(140, 327)
        Me.comboDachhaken.Name = "comboDachhaken"
        Me.comboDachhaken.Size = New System.Drawing.Size(164, 23)
        Me.comboDachhaken.Sorted = True
        Me.comboDachhaken.TabIndex = 4
        Me.comboDachhaken.Visible = False
        '
        'comboTraegerProfilArt
        '
        Me.comboTraegerProfilArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboTraegerProfilArt.DropDownWidth = 200
        Me.comboTraegerProfilArt.ForeColor = System.Drawing.Color.Black
        Me.comboTraegerProfilArt.Location = New System.Drawing.Point(23, 276)
        Me.comboTraegerProfilArt.Name = "comboTraegerProfilArt"
        Me.comboTraegerProfilArt.Size = New System.Drawing.Size(313, 23)
        Me.comboTraegerProfilArt.Sorted = True
        Me.comboTraegerProfilArt.TabIndex = 11
        '
        'labGrundprofil
        '
        Me.labGrundprofil.BackColor = System.Drawing.Color.Transparent
        Me.labGrundprofil.ForeColor = System.Drawing.Color.Black
        Me.labGrundprofil.Location = New System.Drawing.Point(354, 250)
        Me.labGrundprofil.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGrundprofil.Name = "labGrundprofil"
        Me.labGrundprofil.Size = New System.Drawing.Size(316, 23)
        Me.labGrundprofil.TabIndex = 10
        Me.labGrundprofil.Text = ""
        Me.labGrundprofil.TextKey = ""
        '
        'pbKlemme
        '
        Me.pbKlemme.Image = CType(resources.GetObject("pbKlemme.Image"), System.Drawing.Image)
        Me.pbKlemme.Location = New System.Drawing.Point(582, 197)
        Me.pbKlemme.Name = "pbKlemme"
        Me.pbKlemme.Size = New System.Drawing.Size(55, 55)
        Me.pbKlemme.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbKlemme.TabIndex = 3
        Me.pbKlemme.TabStop = False
        '
        'labModulabstandHorizontal_mm
        '
        Me.labModulabstandHorizontal_mm.AutoSize = True
        Me.labModulabstandHorizontal_mm.Location = New System.Drawing.Point(354, 197)
        Me.labModulabstandHorizontal_mm.Name = "labModulabstandHorizontal_mm"
        Me.labModulabstandHorizontal_mm.Size = New System.Drawing.Size(225, 23)
        Me.labModulabstandHorizontal_mm.TabIndex = 15
        Me.labModulabstandHorizontal_mm.Text = Nothing
        Me.labModulabstandHorizontal_mm.TextDescription = ""
        Me.labModulabstandHorizontal_mm.TextUnit = ""
        Me.labModulabstandHorizontal_mm.TextValue = ""
        Me.labModulabstandHorizontal_mm.WidthDescription = 150
        Me.labModulabstandHorizontal_mm.WidthUnit = 35
        Me.labModulabstandHorizontal_mm.WidthValue = 30
        '
        'comboModulKlemmen
        '
        Me.comboModulKlemmen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboModulKlemmen.DropDownWidth = 200
        Me.comboModulKlemmen.ForeColor = System.Drawing.Color.Black
        Me.comboModulKlemmen.Location = New System.Drawing.Point(351, 156)
        Me.comboModulKlemmen.Name = "comboModulKlemmen"
        Me.comboModulKlemmen.Size = New System.Drawing.Size(283, 23)
        Me.comboModulKlemmen.Sorted = True
        Me.comboModulKlemmen.TabIndex = 14
        '
        'labModulKlemmen
        '
        Me.labModulKlemmen.ForeColor = System.Drawing.Color.Black
        Me.labModulKlemmen.Location = New System.Drawing.Point(348, 130)
        Me.labModulKlemmen.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labModulKlemmen.Name = "labModulKlemmen"
        Me.labModulKlemmen.Size = New System.Drawing.Size(316, 23)
        Me.labModulKlemmen.TabIndex = 13
        Me.labModulKlemmen.Text = ""
        Me.labModulKlemmen.TextKey = ""
        '
        'labGestellsystemTyp
        '
        Me.labGestellsystemTyp.ForeColor = System.Drawing.Color.Black
        Me.labGestellsystemTyp.Location = New System.Drawing.Point(20, 129)
        Me.labGestellsystemTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTyp.Name = "labGestellsystemTyp"
        Me.labGestellsystemTyp.Size = New System.Drawing.Size(185, 23)
        Me.labGestellsystemTyp.TabIndex = 5
        Me.labGestellsystemTyp.Text = ""
        Me.labGestellsystemTyp.TextKey = ""
        '
        'pbGrundprofil
        '
        Me.pbGrundprofil.Image = CType(resources.GetObject("pbGrundprofil.Image"), System.Drawing.Image)
        Me.pbGrundprofil.Location = New System.Drawing.Point(582, 307)
        Me.pbGrundprofil.Name = "pbGrundprofil"
        Me.pbGrundprofil.Size = New System.Drawing.Size(55, 55)
        Me.pbGrundprofil.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbGrundprofil.TabIndex = 2
        Me.pbGrundprofil.TabStop = False
        '
        'comboGestellsystemTyp
        '
        Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGestellsystemTyp.DropDownWidth = 200
        Me.comboGestellsystemTyp.ForeColor = System.Drawing.Color.Black
        Me.comboGestellsystemTyp.Location = New System.Drawing.Point(23, 156)
        Me.comboGestellsystemTyp.Name = "comboGestellsystemTyp"
        Me.comboGestellsystemTyp.Size = New System.Drawing.Size(313, 23)
        Me.comboGestellsystemTyp.Sorted = True
        Me.comboGestellsystemTyp.TabIndex = 7
        '
        'comboGrundProfilArt
        '
        Me.comboGrundProfilArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGrundProfilArt.DropDownWidth = 200
        Me.comboGrundProfilArt.ForeColor = System.Drawing.Color.Black
        Me.comboGrundProfilArt.Items.AddRange(New Object() {"", "", "", ""})
        Me.comboGrundProfilArt.Location = New System.Drawing.Point(354, 276)
        Me.comboGrundProfilArt.Name = "comboGrundProfilArt"
        Me.comboGrundProfilArt.Size = New System.Drawing.Size(283, 23)
        Me.comboGrundProfilArt.Sorted = True
        Me.comboGrundProfilArt.TabIndex = 11
        '
        'labTraegerprofil
        '
        Me.labTraegerprofil.ForeColor = System.Drawing.Color.Black
        Me.labTraegerprofil.Location = New System.Drawing.Point(20, 250)
        Me.labTraegerprofil.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labTraegerprofil.Name = "labTraegerprofil"
        Me.labTraegerprofil.Size = New System.Drawing.Size(316, 23)
        Me.labTraegerprofil.TabIndex = 10
        Me.labTraegerprofil.Text = ""
        Me.labTraegerprofil.TextKey = ""
        '
        'pbGestellsystem
        '
        Me.pbGestellsystem.Image = CType(resources.GetObject("pbGestellsystem.Image"), System.Drawing.Image)
        Me.pbGestellsystem.Location = New System.Drawing.Point(354, 1)
        Me.pbGestellsystem.Name = "pbGestellsystem"
        Me.pbGestellsystem.Size = New System.Drawing.Size(280, 124)
        Me.pbGestellsystem.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbGestellsystem.TabIndex = 1
        Me.pbGestellsystem.TabStop = False
        Me.pbGestellsystem.Visible = False
        '
        'labGestellsystemSchiene
        '
        Me.labGestellsystemSchiene.ForeColor = System.Drawing.Color.Black
        Me.labGestellsystemSchiene.Location = New System.Drawing.Point(20, 31)
        Me.labGestellsystemSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemSchiene.Name = "labGestellsystemSchiene"
        Me.labGestellsystemSchiene.Size = New System.Drawing.Size(316, 23)
        Me.labGestellsystemSchiene.TabIndex = 0
        Me.labGestellsystemSchiene.Text = ""
        Me.labGestellsystemSchiene.TextKey = ""
        '
        'labAnstellwinkel_grad
        '
        Me.labAnstellwinkel_grad.ForeColor = System.Drawing.Color.Black
        Me.labAnstellwinkel_grad.Location = New System.Drawing.Point(351, 128)
        Me.labAnstellwinkel_grad.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labAnstellwinkel_grad.Name = "labAnstellwinkel_grad"
        Me.labAnstellwinkel_grad.Size = New System.Drawing.Size(225, 23)
        Me.labAnstellwinkel_grad.TabIndex = 8
        Me.labAnstellwinkel_grad.Text = ""
        Me.labAnstellwinkel_grad.TextKey = ""
        Me.labAnstellwinkel_grad.Visible = False
        '
        'numAnstellwinkel_grad
        '
        Me.numAnstellwinkel_grad.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numAnstellwinkel_grad.Location = New System.Drawing.Point(582, 128)
        Me.numAnstellwinkel_grad.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.numAnstellwinkel_grad.MaximumReal = New Decimal(New Integer() {45, 0, 0, 0})
        Me.numAnstellwinkel_grad.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.numAnstellwinkel_grad.MinimumReal = New Decimal(New Integer() {10, 0, 0, 0})
        Me.numAnstellwinkel_grad.Name = "numAnstellwinkel_grad"
        Me.numAnstellwinkel_grad.Size = New System.Drawing.Size(41, 21)
        Me.numAnstellwinkel_grad.TabIndex = 17
        Me.numAnstellwinkel_grad.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numAnstellwinkel_grad.Value = New Decimal(New Integer() {30, 0, 0, 0})
        Me.numAnstellwinkel_grad.Visible = False
        '
        'labAnstellwinkel_gradEinheit
        '
        Me.labAnstellwinkel_gradEinheit.Location = New System.Drawing.Point(621, 120)
        Me.labAnstellwinkel_gradEinheit.Name = "labAnstellwinkel_gradEinheit"
        Me.labAnstellwinkel_gradEinheit.Size = New System.Drawing.Size(16, 22)
        Me.labAnstellwinkel_gradEinheit.TabIndex = 18
        Me.labAnstellwinkel_gradEinheit.Text = ""
        Me.labAnstellwinkel_gradEinheit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labAnstellwinkel_gradEinheit.Visible = False
        '
        'comboHolzschrauben
        '
        Me.comboHolzschrauben.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboHolzschrauben.DropDownWidth = 200
        Me.comboHolzschrauben.ForeColor = System.Drawing.Color.Black
        Me.comboHolzschrauben.Location = New System.Drawing.Point(23, 57)
        Me.comboHolzschrauben.Name = "comboHolzschrauben"
        Me.comboHolzschrauben.Size = New System.Drawing.Size(313, 23)
        Me.comboHolzschrauben.TabIndex = 1
        '
        'grpGestellsystem
        '
        Me.grpGestellsystem.Controls.Add(Me.pbGestellsystem)
        Me.grpGestellsystem.Controls.Add(Me.labModulabstandHorizontal_mm)
        Me.grpGestellsystem.Controls.Add(Me.numAnstellwinkel_grad)
        Me.grpGestellsystem.Controls.Add(Me.labAnstellwinkel_gradEinheit)
        Me.grpGestellsystem.Controls.Add(Me.labAnstellwinkel_grad)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.comboGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.labGrundprofil)
        Me.grpGestellsystem.Controls.Add(Me.comboTraegerProfilArt)
        Me.grpGestellsystem.Controls.Add(Me.comboDacheindeckung)
        Me.grpGestellsystem.Controls.Add(Me.labDacheindeckung)
        Me.grpGestellsystem.Controls.Add(Me.labMoeglicheBelegung)
        Me.grpGestellsystem.Controls.Add(Me.pbKlemme)
        Me.grpGestellsystem.Controls.Add(Me.comboModulKlemmen)
        Me.grpGestellsystem.Controls.Add(Me.labModulKlemmen)
        Me.grpGestellsystem.Controls.Add(Me.comboGrundProfilArt)
        Me.grpGestellsystem.Controls.Add(Me.labTraegerprofil)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemSchiene)
        Me.grpGestellsystem.Controls.Add(Me.comboHolzschrauben)
        Me.grpGestellsystem.Controls.Add(Me.cbMitAufliegen)
        Me.grpGestellsystem.Controls.Add(Me.cbHammerKopf)
        Me.grpGestellsystem.Controls.Add(Me.labHammerkopf)
        Me.grpGestellsystem.Controls.Add(Me.comboDachhaken)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTraegerSchiene)
        Me.grpGestellsystem.Controls.Add(Me.pbGrundprofil)
        Me.grpGestellsystem.Controls.Add(Me.labBefestigungsmittel)
        Me.grpGestellsystem.Controls.Add(Me.pbTraegerprofil)
        Me.grpGestellsystem.AutoSize = True
        Me.grpGestellsystem.ForeColor = System.Drawing.Color.Black
        Me.grpGestellsystem.Location = New System.Drawing.Point(0, 0)
        Me.grpGestellsystem.Margin = New System.Windows.Forms.Padding(0)
        Me.grpGestellsystem.Name = "grpGestellsystem"
        Me.grpGestellsystem.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpGestellsystem.Size = New System.Drawing.Size(653, 365)
        Me.grpGestellsystem.TabIndex = 0
        Me.grpGestellsystem.Text = "grpGestellsystem"
        Me.grpGestellsystem.TextKey = ""
        '
        'pbTraegerprofil
        '
        Me.pbTraegerprofil.Image = CType(resources.GetObject("pbTraegerprofil.Image"), System.Drawing.Image)
        Me.pbTraegerprofil.Location = New System.Drawing.Point(276, 307)
        Me.pbTraegerprofil.Name = "pbTraegerprofil"
        Me.pbTraegerprofil.Size = New System.Drawing.Size(55, 55)
        Me.pbTraegerprofil.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbTraegerprofil.TabIndex = 24
        Me.pbTraegerprofil.TabStop = False
        '
        'labBefestigungsmittel
        '
        Me.labBefestigungsmittel.ForeColor = System.Drawing.Color.Black
        Me.labBefestigungsmittel.Location = New System.Drawing.Point(20, 339)
        Me.labBefestigungsmittel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labBefestigungsmittel.Name = "labBefestigungsmittel"
        Me.labBefestigungsmittel.Size = New System.Drawing.Size(249, 23)
        Me.labBefestigungsmittel.TabIndex = 25
        Me.labBefestigungsmittel.Text = ""
        Me.labBefestigungsmittel.TextKey = ""
        '
        'labGestellsystemTraegerSchiene
        '
        Me.labGestellsystemTraegerSchiene.ForeColor = System.Drawing.Color.Black
        Me.labGestellsystemTraegerSchiene.Location = New System.Drawing.Point(354, 339)
        Me.labGestellsystemTraegerSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTraegerSchiene.Name = "labGestellsystemTraegerSchiene"
        Me.labGestellsystemTraegerSchiene.Size = New System.Drawing.Size(222, 23)
        Me.labGestellsystemTraegerSchiene.TabIndex = 23
        Me.labGestellsystemTraegerSchiene.Text = ""
        Me.labGestellsystemTraegerSchiene.TextKey = ""
        '
        'cbMitAufliegen
        '
        Me.cbMitAufliegen.BackColor = System.Drawing.Color.Transparent
        Me.cbMitAufliegen.ForeColor = System.Drawing.Color.Black
        Me.cbMitAufliegen.Location = New System.Drawing.Point(357, 338)
        Me.cbMitAufliegen.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbMitAufliegen.Name = "cbMitAufliegen"
        Me.cbMitAufliegen.Size = New System.Drawing.Size(222, 24)
        Me.cbMitAufliegen.TabIndex = 19
        Me.cbMitAufliegen.Tag = ""
        Me.cbMitAufliegen.Text = ""
        Me.cbMitAufliegen.UseVisualStyleBackColor = False
        Me.cbMitAufliegen.Visible = False
        '
        'labMoeglicheBelegung
        '
        Me.labMoeglicheBelegung.ForeColor = System.Drawing.Color.Black
        Me.labMoeglicheBelegung.Location = New System.Drawing.Point(20, 89)
        Me.labMoeglicheBelegung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labMoeglicheBelegung.Name = "labMoeglicheBelegung"
        Me.labMoeglicheBelegung.Size = New System.Drawing.Size(316, 23)
        Me.labMoeglicheBelegung.TabIndex = 20
        Me.labMoeglicheBelegung.Text = ""
        Me.labMoeglicheBelegung.TextKey = ""
        '
        'labDacheindeckung
        '
        Me.labDacheindeckung.ForeColor = System.Drawing.Color.Black
        Me.labDacheindeckung.Location = New System.Drawing.Point(348, 31)
        Me.labDacheindeckung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labDacheindeckung.Name = "labDacheindeckung"
        Me.labDacheindeckung.Size = New System.Drawing.Size(259, 23)
        Me.labDacheindeckung.TabIndex = 21
        Me.labDacheindeckung.Text = ""
        Me.labDacheindeckung.TextKey = ""
        Me.labDacheindeckung.Visible = False
        '
        'comboDacheindeckung
        '
        Me.comboDacheindeckung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDacheindeckung.DropDownWidth = 200
        Me.comboDacheindeckung.ForeColor = System.Drawing.Color.Black
        Me.comboDacheindeckung.Location = New System.Drawing.Point(348, 57)
        Me.comboDacheindeckung.Name = "comboDacheindeckung"
        Me.comboDacheindeckung.Size = New System.Drawing.Size(286, 23)
        Me.comboDacheindeckung.TabIndex = 22
        Me.comboDacheindeckung.Visible = False
        '
        'UserGestellsystemRALLATIX
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpGestellsystem)
        Me.Name = "UserGestellsystemRALLATIX"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.Text = ""
        CType(Me.pbKlemme, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbGrundprofil, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbGestellsystem, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAnstellwinkel_grad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpGestellsystem.ResumeLayout(False)
        CType(Me.pbTraegerprofil, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
