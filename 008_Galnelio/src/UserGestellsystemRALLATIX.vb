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
        Me.cbOrientierung = New Galnelio.Controls.CheckBoxLanguage
        Me.lAusrichtung = New Galnelio.Controls.LabelLanguage
        Me.cbAusrichtung = New Galnelio.Controls.ComboBox
        Me.cbGestellsystemTyp = New Galnelio.Controls.ComboBox
        Me.lDachform = New Galnelio.Controls.LabelLanguage
        Me.pbAusrichtung = New Galnelio.Controls.PictureBox
        Me.lWindlast = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.cbQuerneigung = New Galnelio.Controls.ComboBox
        Me.lGestellsystemTyp = New Galnelio.Controls.LabelLanguage
        Me.lHoehe = New Galnelio.Controls.LabelLanguage
        Me.pbHoehe = New Galnelio.Controls.PictureBox
        Me.cbBodenversieglung = New Galnelio.Controls.ComboBoxLanguage
        Me.cbVerzinkung = New Galnelio.Controls.ComboBox
        Me.lModulwinkel = New Galnelio.Controls.LabelLanguage
        Me.pbGestellsystemTyp = New Galnelio.Controls.PictureBox
        Me.lNeigung = New Galnelio.Controls.LabelLanguage
        Me.lNeigungDF = New Galnelio.Controls.LabelLanguage
        Me.nudNeigung = New Galnelio.Controls.NumericUpDownDecimal
        Me.lNeigungEinheit = New System.Windows.Forms.Label
        Me.cbDachform = New Galnelio.Controls.ComboBoxLanguage
        Me.gbBasic = New Galnelio.Controls.GroupBoxLanguage
        Me.pbVerzinkung = New Galnelio.Controls.PictureBox
        Me.lOrientierung = New Galnelio.Controls.LabelLanguage
        Me.lOrientierungBO = New Galnelio.Controls.LabelLanguage
        Me.cbOrientierungBO = New Galnelio.Controls.CheckBoxLanguage
        Me.lQuerneigung = New Galnelio.Controls.LabelLanguage
        Me.lVerzinkung = New Galnelio.Controls.LabelLanguage
        Me.cbNeigung = New Galnelio.Controls.ComboBoxLanguage
        CType(Me.pbAusrichtung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbHoehe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbGestellsystemTyp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudNeigung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbBasic.SuspendLayout()
        CType(Me.pbVerzinkung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbOrientierung
        '
        Me.cbOrientierung.BackColor = System.Drawing.Color.Transparent
        Me.cbOrientierung.ForeColor = System.Drawing.Color.Black
        Me.cbOrientierung.Location = New System.Drawing.Point(23, 197)
        Me.cbOrientierung.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbOrientierung.Name = "cbOrientierung"
        Me.cbOrientierung.Size = New System.Drawing.Size(22, 24)
        Me.cbOrientierung.TabIndex = 3
        Me.cbOrientierung.Text = Nothing
        Me.cbOrientierung.UseVisualStyleBackColor = False
        '
        'lOrientierung
        '
        Me.lOrientierung.BackColor = System.Drawing.Color.Transparent
        Me.lOrientierung.ForeColor = System.Drawing.Color.Black
        Me.lOrientierung.Location = New System.Drawing.Point(46, 197)
        Me.lOrientierung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lOrientierung.Name = "lOrientierung"
        Me.lOrientierung.Size = New System.Drawing.Size(295, 23)
        Me.lOrientierung.TabIndex = 2
        Me.lOrientierung.Text = ""
        Me.lOrientierung.TextKey = ""
        '
        'cbBodenversieglung
        '
        Me.cbBodenversieglung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbBodenversieglung.DropDownWidth = 200
        Me.cbBodenversieglung.Enabled = False
        Me.cbBodenversieglung.ForeColor = System.Drawing.Color.Black
        Me.cbBodenversieglung.Items.AddRange(New Object() {"", "", "", ""})
        Me.cbBodenversieglung.Location = New System.Drawing.Point(140, 327)
        Me.cbBodenversieglung.Name = "cbBodenversieglung"
        Me.cbBodenversieglung.Size = New System.Drawing.Size(164, 23)
        Me.cbBodenversieglung.Sorted = True
        Me.cbBodenversieglung.TabIndex = 4
        Me.cbBodenversieglung.Visible = False
        '
        'cbQuerneigung
        '
        Me.cbQuerneigung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbQuerneigung.DropDownWidth = 200
        Me.cbQuerneigung.ForeColor = System.Drawing.Color.Black
        Me.cbQuerneigung.Location = New System.Drawing.Point(23, 276)
        Me.cbQuerneigung.Name = "cbQuerneigung"
        Me.cbQuerneigung.Size = New System.Drawing.Size(313, 23)
        Me.cbQuerneigung.Sorted = True
        Me.cbQuerneigung.TabIndex = 11
        '
        'lVerzinkung
        '
        Me.lVerzinkung.BackColor = System.Drawing.Color.Transparent
        Me.lVerzinkung.ForeColor = System.Drawing.Color.Black
        Me.lVerzinkung.Location = New System.Drawing.Point(354, 250)
        Me.lVerzinkung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lVerzinkung.Name = "lVerzinkung"
        Me.lVerzinkung.Size = New System.Drawing.Size(316, 23)
        Me.lVerzinkung.TabIndex = 10
        Me.lVerzinkung.Text = ""
        Me.lVerzinkung.TextKey = ""
        '
        'pbAusrichtung
        '
        Me.pbAusrichtung.Image = CType(resources.GetObject("pbAusrichtung.Image"), System.Drawing.Image)
        Me.pbAusrichtung.Location = New System.Drawing.Point(582, 197)
        Me.pbAusrichtung.Name = "pbAusrichtung"
        Me.pbAusrichtung.Size = New System.Drawing.Size(55, 55)
        Me.pbAusrichtung.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbAusrichtung.TabIndex = 3
        Me.pbAusrichtung.TabStop = False
        '
        'lWindlast
        '
        Me.lWindlast.AutoSize = True
        Me.lWindlast.Location = New System.Drawing.Point(354, 197)
        Me.lWindlast.Name = "lWindlast"
        Me.lWindlast.Size = New System.Drawing.Size(225, 23)
        Me.lWindlast.TabIndex = 15
        Me.lWindlast.Text = Nothing
        Me.lWindlast.TextDescription = ""
        Me.lWindlast.TextUnit = ""
        Me.lWindlast.TextValue = ""
        Me.lWindlast.WidthDescription = 150
        Me.lWindlast.WidthUnit = 35
        Me.lWindlast.WidthValue = 30
        '
        'cbAusrichtung
        '
        Me.cbAusrichtung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbAusrichtung.DropDownWidth = 200
        Me.cbAusrichtung.ForeColor = System.Drawing.Color.Black
        Me.cbAusrichtung.Location = New System.Drawing.Point(351, 156)
        Me.cbAusrichtung.Name = "cbAusrichtung"
        Me.cbAusrichtung.Size = New System.Drawing.Size(283, 23)
        Me.cbAusrichtung.Sorted = True
        Me.cbAusrichtung.TabIndex = 14
        '
        'lModulwinkel
        '
        Me.lModulwinkel.ForeColor = System.Drawing.Color.Black
        Me.lModulwinkel.Location = New System.Drawing.Point(348, 130)
        Me.lModulwinkel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lModulwinkel.Name = "lModulwinkel"
        Me.lModulwinkel.Size = New System.Drawing.Size(316, 23)
        Me.lModulwinkel.TabIndex = 13
        Me.lModulwinkel.Text = ""
        Me.lModulwinkel.TextKey = ""
        '
        'lNeigung
        '
        Me.lNeigung.ForeColor = System.Drawing.Color.Black
        Me.lNeigung.Location = New System.Drawing.Point(20, 129)
        Me.lNeigung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lNeigung.Name = "lNeigung"
        Me.lNeigung.Size = New System.Drawing.Size(185, 23)
        Me.lNeigung.TabIndex = 5
        Me.lNeigung.Text = ""
        Me.lNeigung.TextKey = ""
        '
        'pbHoehe
        '
        Me.pbHoehe.Image = CType(resources.GetObject("pbHoehe.Image"), System.Drawing.Image)
        Me.pbHoehe.Location = New System.Drawing.Point(582, 307)
        Me.pbHoehe.Name = "pbHoehe"
        Me.pbHoehe.Size = New System.Drawing.Size(55, 55)
        Me.pbHoehe.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbHoehe.TabIndex = 2
        Me.pbHoehe.TabStop = False
        '
        'cbNeigung
        '
        Me.cbNeigung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbNeigung.DropDownWidth = 200
        Me.cbNeigung.ForeColor = System.Drawing.Color.Black
        Me.cbNeigung.Location = New System.Drawing.Point(23, 156)
        Me.cbNeigung.Name = "cbNeigung"
        Me.cbNeigung.Size = New System.Drawing.Size(313, 23)
        Me.cbNeigung.Sorted = True
        Me.cbNeigung.TabIndex = 7
        '
        'cbVerzinkung
        '
        Me.cbVerzinkung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbVerzinkung.DropDownWidth = 200
        Me.cbVerzinkung.ForeColor = System.Drawing.Color.Black
        Me.cbVerzinkung.Items.AddRange(New Object() {"", "", "", ""})
        Me.cbVerzinkung.Location = New System.Drawing.Point(354, 276)
        Me.cbVerzinkung.Name = "cbVerzinkung"
        Me.cbVerzinkung.Size = New System.Drawing.Size(283, 23)
        Me.cbVerzinkung.Sorted = True
        Me.cbVerzinkung.TabIndex = 11
        '
        'lQuerneigung
        '
        Me.lQuerneigung.ForeColor = System.Drawing.Color.Black
        Me.lQuerneigung.Location = New System.Drawing.Point(20, 250)
        Me.lQuerneigung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lQuerneigung.Name = "lQuerneigung"
        Me.lQuerneigung.Size = New System.Drawing.Size(316, 23)
        Me.lQuerneigung.TabIndex = 10
        Me.lQuerneigung.Text = ""
        Me.lQuerneigung.TextKey = ""
        '
        'pbGestellsystemTyp
        '
        Me.pbGestellsystemTyp.Image = CType(resources.GetObject("pbGestellsystemTyp.Image"), System.Drawing.Image)
        Me.pbGestellsystemTyp.Location = New System.Drawing.Point(354, 1)
        Me.pbGestellsystemTyp.Name = "pbGestellsystemTyp"
        Me.pbGestellsystemTyp.Size = New System.Drawing.Size(280, 124)
        Me.pbGestellsystemTyp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbGestellsystemTyp.TabIndex = 1
        Me.pbGestellsystemTyp.TabStop = False
        Me.pbGestellsystemTyp.Visible = False
        '
        'lGestellsystemTyp
        '
        Me.lGestellsystemTyp.ForeColor = System.Drawing.Color.Black
        Me.lGestellsystemTyp.Location = New System.Drawing.Point(20, 31)
        Me.lGestellsystemTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lGestellsystemTyp.Name = "lGestellsystemTyp"
        Me.lGestellsystemTyp.Size = New System.Drawing.Size(316, 23)
        Me.lGestellsystemTyp.TabIndex = 0
        Me.lGestellsystemTyp.Text = ""
        Me.lGestellsystemTyp.TextKey = ""
        '
        'lNeigungDF
        '
        Me.lNeigungDF.ForeColor = System.Drawing.Color.Black
        Me.lNeigungDF.Location = New System.Drawing.Point(351, 128)
        Me.lNeigungDF.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lNeigungDF.Name = "lNeigungDF"
        Me.lNeigungDF.Size = New System.Drawing.Size(225, 23)
        Me.lNeigungDF.TabIndex = 8
        Me.lNeigungDF.Text = ""
        Me.lNeigungDF.TextKey = ""
        Me.lNeigungDF.Visible = False
        '
        'nudNeigung
        '
        Me.nudNeigung.Increment = New Decimal(New Integer() {5, 0, 0, 0})
        Me.nudNeigung.Location = New System.Drawing.Point(582, 128)
        Me.nudNeigung.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.nudNeigung.MaximumReal = New Decimal(New Integer() {45, 0, 0, 0})
        Me.nudNeigung.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.nudNeigung.MinimumReal = New Decimal(New Integer() {10, 0, 0, 0})
        Me.nudNeigung.Name = "nudNeigung"
        Me.nudNeigung.Size = New System.Drawing.Size(41, 21)
        Me.nudNeigung.TabIndex = 17
        Me.nudNeigung.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.nudNeigung.Value = New Decimal(New Integer() {30, 0, 0, 0})
        Me.nudNeigung.Visible = False
        '
        'lNeigungEinheit
        '
        Me.lNeigungEinheit.Location = New System.Drawing.Point(621, 120)
        Me.lNeigungEinheit.Name = "lNeigungEinheit"
        Me.lNeigungEinheit.Size = New System.Drawing.Size(16, 22)
        Me.lNeigungEinheit.TabIndex = 18
        Me.lNeigungEinheit.Text = ""
        Me.lNeigungEinheit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lNeigungEinheit.Visible = False
        '
        'cbGestellsystemTyp
        '
        Me.cbGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGestellsystemTyp.DropDownWidth = 200
        Me.cbGestellsystemTyp.ForeColor = System.Drawing.Color.Black
        Me.cbGestellsystemTyp.Location = New System.Drawing.Point(23, 57)
        Me.cbGestellsystemTyp.Name = "cbGestellsystemTyp"
        Me.cbGestellsystemTyp.Size = New System.Drawing.Size(313, 23)
        Me.cbGestellsystemTyp.TabIndex = 1
        '
        'gbBasic
        '
        Me.gbBasic.Controls.Add(Me.pbGestellsystemTyp)
        Me.gbBasic.Controls.Add(Me.lWindlast)
        Me.gbBasic.Controls.Add(Me.nudNeigung)
        Me.gbBasic.Controls.Add(Me.lNeigungEinheit)
        Me.gbBasic.Controls.Add(Me.lNeigungDF)
        Me.gbBasic.Controls.Add(Me.lNeigung)
        Me.gbBasic.Controls.Add(Me.cbNeigung)
        Me.gbBasic.Controls.Add(Me.lVerzinkung)
        Me.gbBasic.Controls.Add(Me.cbQuerneigung)
        Me.gbBasic.Controls.Add(Me.cbDachform)
        Me.gbBasic.Controls.Add(Me.lDachform)
        Me.gbBasic.Controls.Add(Me.lAusrichtung)
        Me.gbBasic.Controls.Add(Me.pbAusrichtung)
        Me.gbBasic.Controls.Add(Me.cbAusrichtung)
        Me.gbBasic.Controls.Add(Me.lModulwinkel)
        Me.gbBasic.Controls.Add(Me.cbVerzinkung)
        Me.gbBasic.Controls.Add(Me.lQuerneigung)
        Me.gbBasic.Controls.Add(Me.lGestellsystemTyp)
        Me.gbBasic.Controls.Add(Me.cbGestellsystemTyp)
        Me.gbBasic.Controls.Add(Me.cbOrientierungBO)
        Me.gbBasic.Controls.Add(Me.cbOrientierung)
        Me.gbBasic.Controls.Add(Me.lOrientierung)
        Me.gbBasic.Controls.Add(Me.cbBodenversieglung)
        Me.gbBasic.Controls.Add(Me.lOrientierungBO)
        Me.gbBasic.Controls.Add(Me.pbHoehe)
        Me.gbBasic.Controls.Add(Me.lHoehe)
        Me.gbBasic.Controls.Add(Me.pbVerzinkung)
        Me.gbBasic.AutoSize = True
        Me.gbBasic.ForeColor = System.Drawing.Color.Black
        Me.gbBasic.Location = New System.Drawing.Point(0, 0)
        Me.gbBasic.Margin = New System.Windows.Forms.Padding(0)
        Me.gbBasic.Name = "gbBasic"
        Me.gbBasic.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.gbBasic.Size = New System.Drawing.Size(653, 365)
        Me.gbBasic.TabIndex = 0
        Me.gbBasic.Text = "gbBasic"
        Me.gbBasic.TextKey = ""
        '
        'pbVerzinkung
        '
        Me.pbVerzinkung.Image = CType(resources.GetObject("pbVerzinkung.Image"), System.Drawing.Image)
        Me.pbVerzinkung.Location = New System.Drawing.Point(276, 307)
        Me.pbVerzinkung.Name = "pbVerzinkung"
        Me.pbVerzinkung.Size = New System.Drawing.Size(55, 55)
        Me.pbVerzinkung.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbVerzinkung.TabIndex = 24
        Me.pbVerzinkung.TabStop = False
        '
        'lHoehe
        '
        Me.lHoehe.ForeColor = System.Drawing.Color.Black
        Me.lHoehe.Location = New System.Drawing.Point(20, 339)
        Me.lHoehe.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lHoehe.Name = "lHoehe"
        Me.lHoehe.Size = New System.Drawing.Size(249, 23)
        Me.lHoehe.TabIndex = 25
        Me.lHoehe.Text = ""
        Me.lHoehe.TextKey = ""
        '
        'lOrientierungBO
        '
        Me.lOrientierungBO.ForeColor = System.Drawing.Color.Black
        Me.lOrientierungBO.Location = New System.Drawing.Point(354, 339)
        Me.lOrientierungBO.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lOrientierungBO.Name = "lOrientierungBO"
        Me.lOrientierungBO.Size = New System.Drawing.Size(222, 23)
        Me.lOrientierungBO.TabIndex = 23
        Me.lOrientierungBO.Text = ""
        Me.lOrientierungBO.TextKey = ""
        '
        'cbOrientierungBO
        '
        Me.cbOrientierungBO.BackColor = System.Drawing.Color.Transparent
        Me.cbOrientierungBO.ForeColor = System.Drawing.Color.Black
        Me.cbOrientierungBO.Location = New System.Drawing.Point(357, 338)
        Me.cbOrientierungBO.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.cbOrientierungBO.Name = "cbOrientierungBO"
        Me.cbOrientierungBO.Size = New System.Drawing.Size(222, 24)
        Me.cbOrientierungBO.TabIndex = 19
        Me.cbOrientierungBO.Tag = ""
        Me.cbOrientierungBO.Text = ""
        Me.cbOrientierungBO.UseVisualStyleBackColor = False
        Me.cbOrientierungBO.Visible = False
        '
        'lAusrichtung
        '
        Me.lAusrichtung.ForeColor = System.Drawing.Color.Black
        Me.lAusrichtung.Location = New System.Drawing.Point(20, 89)
        Me.lAusrichtung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lAusrichtung.Name = "lAusrichtung"
        Me.lAusrichtung.Size = New System.Drawing.Size(316, 23)
        Me.lAusrichtung.TabIndex = 20
        Me.lAusrichtung.Text = ""
        Me.lAusrichtung.TextKey = ""
        '
        'lDachform
        '
        Me.lDachform.ForeColor = System.Drawing.Color.Black
        Me.lDachform.Location = New System.Drawing.Point(348, 31)
        Me.lDachform.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.lDachform.Name = "lDachform"
        Me.lDachform.Size = New System.Drawing.Size(259, 23)
        Me.lDachform.TabIndex = 21
        Me.lDachform.Text = ""
        Me.lDachform.TextKey = ""
        Me.lDachform.Visible = False
        '
        'cbDachform
        '
        Me.cbDachform.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbDachform.DropDownWidth = 200
        Me.cbDachform.ForeColor = System.Drawing.Color.Black
        Me.cbDachform.Location = New System.Drawing.Point(348, 57)
        Me.cbDachform.Name = "cbDachform"
        Me.cbDachform.Size = New System.Drawing.Size(286, 23)
        Me.cbDachform.TabIndex = 22
        Me.cbDachform.Visible = False
        '
        'UserGestellsystemRALLATIX
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.gbBasic)
        Me.Name = "UserGestellsystemRALLATIX"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.Text = ""
        CType(Me.pbAusrichtung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbHoehe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbGestellsystemTyp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudNeigung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbBasic.ResumeLayout(False)
        CType(Me.pbVerzinkung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
