Partial Class UserGestellsystemLanvotra
    Inherits Galnelio.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CheckBoxLanguageOption = New Galnelio.Controls.CheckBoxLanguage()
        Me.ComboBoxAbstand = New Galnelio.Controls.ComboBox()
        Me.LabelLanguageAbstand = New Galnelio.Controls.LabelLanguage()
        Me.LabelDescriptionValueUnitLanguageWinkel = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.ComboBoxVariante = New Galnelio.Controls.ComboBox()
        Me.LabelLanguageVariante = New Galnelio.Controls.LabelLanguage()
        Me.ComboBoxLanguageReihe = New Galnelio.Controls.ComboBoxLanguage()
        Me.ComboBoxAusrichtung = New Galnelio.Controls.ComboBox()
        Me.LabelLanguageAusrichtung = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguageHinweis = New Galnelio.Controls.LabelLanguage()
        Me.ComboBoxLanguageOption = New Galnelio.Controls.ComboBoxLanguage()
        Me.GroupBoxLanguageGestell = New Galnelio.Controls.GroupBoxLanguage()
        Me.LabelLanguageArt = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguageReihe = New Galnelio.Controls.LabelLanguage()
        Me.ComboBoxArt = New Galnelio.Controls.ComboBox()
        Me.GroupBoxLanguageGestell.SuspendLayout()
        Me.SuspendLayout()
        '
        'CheckBoxLanguageOption
        '
        Me.CheckBoxLanguageOption.Checked = True
        Me.CheckBoxLanguageOption.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxLanguageOption.ForeColor = System.Drawing.SystemColors.ControlText
        Me.CheckBoxLanguageOption.Location = New System.Drawing.Point(23, 197)
        Me.CheckBoxLanguageOption.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.CheckBoxLanguageOption.Name = "CheckBoxLanguageOption"
        Me.CheckBoxLanguageOption.Size = New System.Drawing.Size(22, 24)
        Me.CheckBoxLanguageOption.TabIndex = 3
        Me.CheckBoxLanguageOption.TextID = Nothing
        Me.CheckBoxLanguageOption.UseVisualStyleBackColor = False
        '
        'ComboBoxAbstand
        '
        Me.ComboBoxAbstand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAbstand.DropDownWidth = 200
        Me.ComboBoxAbstand.Location = New System.Drawing.Point(337, 276)
        Me.ComboBoxAbstand.Name = "ComboBoxAbstand"
        Me.ComboBoxAbstand.Size = New System.Drawing.Size(303, 22)
        Me.ComboBoxAbstand.Sorted = False
        Me.ComboBoxAbstand.TabIndex = 11
        '
        'LabelLanguageReihe
        '
        Me.LabelLanguageReihe.Location = New System.Drawing.Point(23, 250)
        Me.LabelLanguageReihe.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageReihe.Name = "LabelLanguageReihe"
        Me.LabelLanguageReihe.Size = New System.Drawing.Size(299, 23)
        Me.LabelLanguageReihe.TabIndex = 10
        Me.LabelLanguageReihe.Text = ""
        Me.LabelLanguageReihe.TextID = ""
        '
        'LabelDescriptionValueUnitLanguageWinkel
        '
        Me.LabelDescriptionValueUnitLanguageWinkel.AutoSize = True
        Me.LabelDescriptionValueUnitLanguageWinkel.Location = New System.Drawing.Point(337, 197)
        Me.LabelDescriptionValueUnitLanguageWinkel.Name = "LabelDescriptionValueUnitLanguageWinkel"
        Me.LabelDescriptionValueUnitLanguageWinkel.Size = New System.Drawing.Size(219, 23)
        Me.LabelDescriptionValueUnitLanguageWinkel.TabIndex = 15
        Me.LabelDescriptionValueUnitLanguageWinkel.TextID = Nothing
        Me.LabelDescriptionValueUnitLanguageWinkel.Description = ""
        Me.LabelDescriptionValueUnitLanguageWinkel.Unit = ""
        Me.LabelDescriptionValueUnitLanguageWinkel.Value = ""
        Me.LabelDescriptionValueUnitLanguageWinkel.DefaultValue = ""
        Me.LabelDescriptionValueUnitLanguageWinkel.DescriptionWidth = 150
        Me.LabelDescriptionValueUnitLanguageWinkel.ValueWidth = 35
        Me.LabelDescriptionValueUnitLanguageWinkel.UnitWidth = 30
        '
        'ComboBoxVariante
        '
        Me.ComboBoxVariante.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxVariante.DropDownWidth = 200
        Me.ComboBoxVariante.Location = New System.Drawing.Point(337, 156)
        Me.ComboBoxVariante.Name = "ComboBoxVariante"
        Me.ComboBoxVariante.Size = New System.Drawing.Size(303, 22)
        Me.ComboBoxVariante.Sorted = True
        Me.ComboBoxVariante.TabIndex = 14
        '
        'LabelLanguageAusrichtung
        '
        Me.LabelLanguageAusrichtung.Location = New System.Drawing.Point(20, 129)
        Me.LabelLanguageAusrichtung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageAusrichtung.Name = "LabelLanguageAusrichtung"
        Me.LabelLanguageAusrichtung.Size = New System.Drawing.Size(171, 23)
        Me.LabelLanguageAusrichtung.TabIndex = 5
        Me.LabelLanguageAusrichtung.Text = "Ausrichtung"
        Me.LabelLanguageAusrichtung.TextID = "Ausrichtung"
        '
        'ComboBoxAusrichtung
        '
        Me.ComboBoxAusrichtung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAusrichtung.DropDownWidth = 200
        Me.ComboBoxAusrichtung.Location = New System.Drawing.Point(23, 156)
        Me.ComboBoxAusrichtung.Name = "ComboBoxAusrichtung"
        Me.ComboBoxAusrichtung.Size = New System.Drawing.Size(299, 22)
        Me.ComboBoxAusrichtung.Sorted = True
        Me.ComboBoxAusrichtung.TabIndex = 7
        '
        'ComboBoxLanguageReihe
        '
        Me.ComboBoxLanguageReihe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguageReihe.DropDownWidth = 200
        Me.ComboBoxLanguageReihe.Items.AddRange(New Object() {"", "", "", ""})
        Me.ComboBoxLanguageReihe.Location = New System.Drawing.Point(23, 276)
        Me.ComboBoxLanguageReihe.Name = "ComboBoxLanguageReihe"
        Me.ComboBoxLanguageReihe.Size = New System.Drawing.Size(299, 22)
        Me.ComboBoxLanguageReihe.Sorted = False
        Me.ComboBoxLanguageReihe.TabIndex = 11
        '
        'LabelLanguageAbstand
        '
        Me.LabelLanguageAbstand.Location = New System.Drawing.Point(337, 250)
        Me.LabelLanguageAbstand.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageAbstand.Name = "LabelLanguageAbstand"
        Me.LabelLanguageAbstand.Size = New System.Drawing.Size(303, 23)
        Me.LabelLanguageAbstand.TabIndex = 10
        Me.LabelLanguageAbstand.Text = ""
        Me.LabelLanguageAbstand.TextID = ""
        '
        'LabelLanguageArt
        '
        Me.LabelLanguageArt.Location = New System.Drawing.Point(20, 31)
        Me.LabelLanguageArt.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageArt.Name = "LabelLanguageArt"
        Me.LabelLanguageArt.Size = New System.Drawing.Size(302, 23)
        Me.LabelLanguageArt.TabIndex = 0
        Me.LabelLanguageArt.Text = "Art"
        Me.LabelLanguageArt.TextID = "Art"
        '
        'ComboBoxArt
        '
        Me.ComboBoxArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxArt.DropDownWidth = 200
        Me.ComboBoxArt.Location = New System.Drawing.Point(23, 57)
        Me.ComboBoxArt.Name = "ComboBoxArt"
        Me.ComboBoxArt.Size = New System.Drawing.Size(299, 22)
        Me.ComboBoxArt.TabIndex = 1
        '
        'GroupBoxLanguageGestell
        '
        Me.GroupBoxLanguageGestell.Controls.Add(Me.ComboBoxLanguageOption)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.ComboBoxVariante)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageVariante)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.CheckBoxLanguageOption)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.ComboBoxArt)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageArt)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageAbstand)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.ComboBoxLanguageReihe)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageHinweis)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.ComboBoxAbstand)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageReihe)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.ComboBoxAusrichtung)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelDescriptionValueUnitLanguageWinkel)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageAusrichtung)
        Me.GroupBoxLanguageGestell.AutoSize = True
        Me.GroupBoxLanguageGestell.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxLanguageGestell.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBoxLanguageGestell.Name = "GroupBoxLanguageGestell"
        Me.GroupBoxLanguageGestell.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.GroupBoxLanguageGestell.Size = New System.Drawing.Size(653, 365)
        Me.GroupBoxLanguageGestell.TabIndex = 0
        Me.GroupBoxLanguageGestell.Text = "GroupBoxLanguageGestell"
        Me.GroupBoxLanguageGestell.TextID = ""
        '
        'LabelLanguageHinweis
        '
        Me.LabelLanguageHinweis.Location = New System.Drawing.Point(20, 89)
        Me.LabelLanguageHinweis.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageHinweis.Name = "LabelLanguageHinweis"
        Me.LabelLanguageHinweis.Size = New System.Drawing.Size(302, 23)
        Me.LabelLanguageHinweis.TabIndex = 20
        Me.LabelLanguageHinweis.Text = ""
        Me.LabelLanguageHinweis.TextID = ""
        '
        'LabelLanguageVariante
        '
        Me.LabelLanguageVariante.Location = New System.Drawing.Point(337, 130)
        Me.LabelLanguageVariante.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageVariante.Name = "LabelLanguageVariante"
        Me.LabelLanguageVariante.Size = New System.Drawing.Size(303, 23)
        Me.LabelLanguageVariante.TabIndex = 13
        Me.LabelLanguageVariante.Text = ""
        Me.LabelLanguageVariante.TextID = ""
        '
        'ComboBoxLanguageOption
        '
        Me.ComboBoxLanguageOption.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguageOption.DropDownWidth = 400
        Me.ComboBoxLanguageOption.Items.AddRange(New Object() {"", "", "", ""})
        Me.ComboBoxLanguageOption.Location = New System.Drawing.Point(53, 198)
        Me.ComboBoxLanguageOption.Name = "ComboBoxLanguageOption"
        Me.ComboBoxLanguageOption.Size = New System.Drawing.Size(269, 22)
        Me.ComboBoxLanguageOption.Sorted = True
        Me.ComboBoxLanguageOption.TabIndex = 23
        '
        'UserGestellsystemLanvotra
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.GroupBoxLanguageGestell)
        Me.Name = "UserGestellsystemLanvotra"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.TextID = ""
        Me.GroupBoxLanguageGestell.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CheckBoxLanguageOption As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ComboBoxAbstand As Galnelio.Controls.ComboBox
    Friend WithEvents LabelLanguageAbstand As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelDescriptionValueUnitLanguageWinkel As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents ComboBoxVariante As Galnelio.Controls.ComboBox
    Friend WithEvents LabelLanguageVariante As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBoxLanguageReihe As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBoxAusrichtung As Galnelio.Controls.ComboBox
    Friend WithEvents LabelLanguageAusrichtung As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguageHinweis As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBoxLanguageOption As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents GroupBoxLanguageGestell As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents LabelLanguageArt As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguageReihe As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBoxArt As Galnelio.Controls.ComboBox

End Class
