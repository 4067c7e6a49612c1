<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystemMiveTro
    Inherits Galnelio.UserControl
    Implements Galnelio.IUserGestellsystemTyp


    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.Container

    Friend WithEvents ComboBoxLanguageGestellTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents LabelLanguageLaenge As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguageOrientation As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBoxLanguageOrientation As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents GroupBoxLanguageGestell As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents PanelAusrichtung As System.Windows.Forms.Panel
    Friend WithEvents ComboBoxLanguageAlignment As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents LabelLanguageAlignment As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguageSystem As Galnelio.Controls.LabelLanguage
    Friend WithEvents CheckBoxLanguageSystem As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents NumericUpDownLanguageAzimuth As Galnelio.Controls.NumericUpDownDecimal
    Friend WithEvents LabelLanguageAzimuth As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguageModulTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBoxLanguageGestellbibliothek As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents CheckBoxLanguageGestellbibliothek As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents LabelLanguageGestellTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguageGestellbibliothek As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBoxLanguageModulTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents LabelLanguageModulanzahl As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelStatik As System.Windows.Forms.Label
    Friend WithEvents LabelDachform As System.Windows.Forms.Label
    Friend WithEvents LabelLanguageMontage As Galnelio.Controls.LabelLanguage
    Friend WithEvents TextboxDescValueUnitConverterRoofInclination As Galnelio.Controls.TextboxDescValueUnitConverterLanguage

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ComboBoxLanguageGestellTyp = New Galnelio.Controls.ComboBoxLanguage()
        Me.LabelLanguageLaenge = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguageOrientation = New Galnelio.Controls.LabelLanguage()
        Me.ComboBoxLanguageOrientation = New Galnelio.Controls.ComboBoxLanguage()
        Me.GroupBoxLanguageGestell = New Galnelio.Controls.GroupBoxLanguage()
        Me.PanelAusrichtung = New System.Windows.Forms.Panel()
        Me.ComboBoxLanguageAlignment = New Galnelio.Controls.ComboBoxLanguage()
        Me.LabelLanguageAlignment = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguageSystem = New Galnelio.Controls.LabelLanguage()
        Me.CheckBoxLanguageSystem = New Galnelio.Controls.CheckBoxLanguage()
        Me.NumericUpDownLanguageAzimuth = New Galnelio.Controls.NumericUpDownDecimal()
        Me.LabelLanguageAzimuth = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguageModulTyp = New Galnelio.Controls.LabelLanguage()
        Me.ComboBoxLanguageGestellbibliothek = New Galnelio.Controls.ComboBoxLanguage()
        Me.CheckBoxLanguageGestellbibliothek = New Galnelio.Controls.CheckBoxLanguage()
        Me.LabelLanguageGestellTyp = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguageGestellbibliothek = New Galnelio.Controls.LabelLanguage()
        Me.ComboBoxLanguageModulTyp = New Galnelio.Controls.ComboBoxLanguage()
        Me.LabelLanguageModulanzahl = New Galnelio.Controls.LabelLanguage()
        Me.LabelStatik = New System.Windows.Forms.Label()
        Me.LabelDachform = New System.Windows.Forms.Label()
        Me.LabelLanguageMontage = New Galnelio.Controls.LabelLanguage()
        Me.TextboxDescValueUnitConverterRoofInclination = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.GroupBoxLanguageGestell.SuspendLayout()
        Me.PanelAusrichtung.SuspendLayout()
        CType(Me.NumericUpDownLanguageAzimuth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ComboBoxLanguageGestellTyp
        '
        Me.ComboBoxLanguageGestellTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguageGestellTyp.DropDownWidth = 200
        Me.ComboBoxLanguageGestellTyp.Location = New System.Drawing.Point(20, 156)
        Me.ComboBoxLanguageGestellTyp.Name = "ComboBoxLanguageGestellTyp"
        Me.ComboBoxLanguageGestellTyp.Size = New System.Drawing.Size(280, 22)
        Me.ComboBoxLanguageGestellTyp.Sorted = True
        Me.ComboBoxLanguageGestellTyp.TabIndex = 7
        '
        'LabelLanguageLaenge
        '
        Me.LabelLanguageLaenge.Location = New System.Drawing.Point(20, 257)
        Me.LabelLanguageLaenge.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageLaenge.Name = "LabelLanguageLaenge"
        Me.LabelLanguageLaenge.Size = New System.Drawing.Size(280, 23)
        Me.LabelLanguageLaenge.TabIndex = 10
        Me.LabelLanguageLaenge.Text = "Länge"
        Me.LabelLanguageLaenge.Value = "Länge"
        '
        'LabelLanguageOrientation
        '
        Me.LabelLanguageOrientation.Location = New System.Drawing.Point(20, 31)
        Me.LabelLanguageOrientation.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageOrientation.Name = "LabelLanguageOrientation"
        Me.LabelLanguageOrientation.Size = New System.Drawing.Size(316, 23)
        Me.LabelLanguageOrientation.TabIndex = 0
        Me.LabelLanguageOrientation.Text = "Dach-Ausrichtung"
        Me.LabelLanguageOrientation.Value = "Dach-Ausrichtung"
        '
        'ComboBoxLanguageOrientation
        '
        Me.ComboBoxLanguageOrientation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguageOrientation.DropDownWidth = 200
        Me.ComboBoxLanguageOrientation.Location = New System.Drawing.Point(20, 57)
        Me.ComboBoxLanguageOrientation.Name = "ComboBoxLanguageOrientation"
        Me.ComboBoxLanguageOrientation.Size = New System.Drawing.Size(280, 22)
        Me.ComboBoxLanguageOrientation.TabIndex = 1
        '
        'GroupBoxLanguageGestell
        '
        Me.GroupBoxLanguageGestell.Controls.Add(Me.PanelAusrichtung)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageMontage)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelDachform)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelStatik)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.ComboBoxLanguageGestellTyp)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageModulanzahl)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.ComboBoxLanguageGestellbibliothek)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageGestellbibliothek)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageGestellTyp)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageLaenge)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageOrientation)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.ComboBoxLanguageOrientation)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.CheckBoxLanguageGestellbibliothek)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.ComboBoxLanguageModulTyp)
        Me.GroupBoxLanguageGestell.Controls.Add(Me.LabelLanguageModulTyp)
        Me.GroupBoxLanguageGestell.AutoSize = True
        Me.GroupBoxLanguageGestell.Location = New System.Drawing.Point(0, 0)
        Me.GroupBoxLanguageGestell.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBoxLanguageGestell.Name = "GroupBoxLanguageGestell"
        Me.GroupBoxLanguageGestell.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.GroupBoxLanguageGestell.Size = New System.Drawing.Size(653, 365)
        Me.GroupBoxLanguageGestell.TabIndex = 0
        Me.GroupBoxLanguageGestell.Text = "GroupBoxLanguageGestell"
        Me.GroupBoxLanguageGestell.Value = "Gestell"
        '
        'PanelAusrichtung
        '
        Me.PanelAusrichtung.Controls.Add(Me.TextboxDescValueUnitConverterRoofInclination)
        Me.PanelAusrichtung.Controls.Add(Me.ComboBoxLanguageAlignment)
        Me.PanelAusrichtung.Controls.Add(Me.LabelLanguageAlignment)
        Me.PanelAusrichtung.Controls.Add(Me.LabelLanguageSystem)
        Me.PanelAusrichtung.Controls.Add(Me.CheckBoxLanguageSystem)
        Me.PanelAusrichtung.Controls.Add(Me.NumericUpDownLanguageAzimuth)
        Me.PanelAusrichtung.Controls.Add(Me.LabelLanguageAzimuth)
        Me.PanelAusrichtung.Location = New System.Drawing.Point(20, 126)
        Me.PanelAusrichtung.Name = "PanelAusrichtung"
        Me.PanelAusrichtung.Size = New System.Drawing.Size(609, 151)
        Me.PanelAusrichtung.TabIndex = 64
        '
        'ComboBoxLanguageAlignment
        '
        Me.ComboBoxLanguageAlignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguageAlignment.DropDownWidth = 200
        Me.ComboBoxLanguageAlignment.Location = New System.Drawing.Point(326, 36)
        Me.ComboBoxLanguageAlignment.Name = "ComboBoxLanguageAlignment"
        Me.ComboBoxLanguageAlignment.Size = New System.Drawing.Size(280, 22)
        Me.ComboBoxLanguageAlignment.TabIndex = 67
        '
        'LabelLanguageAlignment
        '
        Me.LabelLanguageAlignment.Location = New System.Drawing.Point(1, 36)
        Me.LabelLanguageAlignment.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageAlignment.Name = "LabelLanguageAlignment"
        Me.LabelLanguageAlignment.Size = New System.Drawing.Size(280, 23)
        Me.LabelLanguageAlignment.TabIndex = 68
        Me.LabelLanguageAlignment.Text = "Basis-Ausrichtung"
        Me.LabelLanguageAlignment.Value = "Basis-Ausrichtung"
        '
        'LabelLanguageSystem
        '
        Me.LabelLanguageSystem.Location = New System.Drawing.Point(29, 69)
        Me.LabelLanguageSystem.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageSystem.Name = "LabelLanguageSystem"
        Me.LabelLanguageSystem.Size = New System.Drawing.Size(252, 23)
        Me.LabelLanguageSystem.TabIndex = 65
        Me.LabelLanguageSystem.Text = "System"
        Me.LabelLanguageSystem.Value = "System"
        Me.LabelLanguageSystem.Visible = False
        '
        'CheckBoxLanguageSystem
        '
        Me.CheckBoxLanguageSystem.Checked = True
        Me.CheckBoxLanguageSystem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxLanguageSystem.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBoxLanguageSystem.Location = New System.Drawing.Point(4, 69)
        Me.CheckBoxLanguageSystem.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.CheckBoxLanguageSystem.Name = "CheckBoxLanguageSystem"
        Me.CheckBoxLanguageSystem.Size = New System.Drawing.Size(22, 24)
        Me.CheckBoxLanguageSystem.TabIndex = 27
        Me.CheckBoxLanguageSystem.Value = Nothing
        '
        'NumericUpDownLanguageAzimuth
        '
        Me.NumericUpDownLanguageAzimuth.Location = New System.Drawing.Point(330, 5)
        Me.NumericUpDownLanguageAzimuth.Maximum = New Decimal(New Integer() {-1, -1, -1, 0})
        Me.NumericUpDownLanguageAzimuth.MaximumReal = New Decimal(New Integer() {45, 0, 0, 0})
        Me.NumericUpDownLanguageAzimuth.Minimum = New Decimal(New Integer() {-1, -1, -1, -2147483648})
        Me.NumericUpDownLanguageAzimuth.MinimumReal = New Decimal(New Integer() {5, 0, 0, 0})
        Me.NumericUpDownLanguageAzimuth.Name = "NumericUpDownLanguageAzimuth"
        Me.NumericUpDownLanguageAzimuth.Size = New System.Drawing.Size(120, 21)
        Me.NumericUpDownLanguageAzimuth.TabIndex = 12
        Me.NumericUpDownLanguageAzimuth.Value = New Decimal(New Integer() {15, 0, 0, 0})
        '
        'LabelLanguageAzimuth
        '
        Me.LabelLanguageAzimuth.Location = New System.Drawing.Point(1, 3)
        Me.LabelLanguageAzimuth.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageAzimuth.Name = "LabelLanguageAzimuth"
        Me.LabelLanguageAzimuth.Size = New System.Drawing.Size(280, 23)
        Me.LabelLanguageAzimuth.TabIndex = 11
        Me.LabelLanguageAzimuth.Text = "Azimut"
        Me.LabelLanguageAzimuth.Value = "Azimut"
        '
        'LabelLanguageModulTyp
        '
        Me.LabelLanguageModulTyp.Location = New System.Drawing.Point(20, 192)
        Me.LabelLanguageModulTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageModulTyp.Name = "LabelLanguageModulTyp"
        Me.LabelLanguageModulTyp.Size = New System.Drawing.Size(185, 23)
        Me.LabelLanguageModulTyp.TabIndex = 62
        Me.LabelLanguageModulTyp.Text = "Modul-Typ"
        Me.LabelLanguageModulTyp.Value = "Modul-Typ"
        '
        'ComboBoxLanguageModulTyp
        '
        Me.ComboBoxLanguageModulTyp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ComboBoxLanguageModulTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguageModulTyp.Location = New System.Drawing.Point(349, 190)
        Me.ComboBoxLanguageModulTyp.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.ComboBoxLanguageModulTyp.Name = "ComboBoxLanguageModulTyp"
        Me.ComboBoxLanguageModulTyp.Size = New System.Drawing.Size(111, 22)
        Me.ComboBoxLanguageModulTyp.TabIndex = 63
        '
        'CheckBoxLanguageGestellbibliothek
        '
        Me.CheckBoxLanguageGestellbibliothek.Checked = True
        Me.CheckBoxLanguageGestellbibliothek.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxLanguageGestellbibliothek.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBoxLanguageGestellbibliothek.Location = New System.Drawing.Point(349, 128)
        Me.CheckBoxLanguageGestellbibliothek.Margin = New System.Windows.Forms.Padding(3, 8, 3, 8)
        Me.CheckBoxLanguageGestellbibliothek.Name = "CheckBoxLanguageGestellbibliothek"
        Me.CheckBoxLanguageGestellbibliothek.Size = New System.Drawing.Size(22, 24)
        Me.CheckBoxLanguageGestellbibliothek.TabIndex = 26
        Me.CheckBoxLanguageGestellbibliothek.Value = Nothing
        '
        'LabelLanguageGestellTyp
        '
        Me.LabelLanguageGestellTyp.Location = New System.Drawing.Point(20, 89)
        Me.LabelLanguageGestellTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageGestellTyp.Name = "LabelLanguageGestellTyp"
        Me.LabelLanguageGestellTyp.Size = New System.Drawing.Size(316, 23)
        Me.LabelLanguageGestellTyp.TabIndex = 20
        Me.LabelLanguageGestellTyp.Text = "Gestell-Typ"
        Me.LabelLanguageGestellTyp.Value = "Gestell-Typ"
        '
        'LabelLanguageGestellbibliothek
        '
        Me.LabelLanguageGestellbibliothek.Location = New System.Drawing.Point(377, 129)
        Me.LabelLanguageGestellbibliothek.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageGestellbibliothek.Name = "LabelLanguageGestellbibliothek"
        Me.LabelLanguageGestellbibliothek.Size = New System.Drawing.Size(252, 23)
        Me.LabelLanguageGestellbibliothek.TabIndex = 21
        Me.LabelLanguageGestellbibliothek.Text = "Gestellbibliothek"
        Me.LabelLanguageGestellbibliothek.Value = "Gestellbibliothek"
        Me.LabelLanguageGestellbibliothek.Visible = False
        '
        'ComboBoxLanguageGestellbibliothek
        '
        Me.ComboBoxLanguageGestellbibliothek.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLanguageGestellbibliothek.DropDownWidth = 200
        Me.ComboBoxLanguageGestellbibliothek.Location = New System.Drawing.Point(349, 156)
        Me.ComboBoxLanguageGestellbibliothek.Name = "ComboBoxLanguageGestellbibliothek"
        Me.ComboBoxLanguageGestellbibliothek.Size = New System.Drawing.Size(280, 22)
        Me.ComboBoxLanguageGestellbibliothek.TabIndex = 22
        Me.ComboBoxLanguageGestellbibliothek.Visible = False
        '
        'LabelLanguageModulanzahl
        '
        Me.LabelLanguageModulanzahl.Location = New System.Drawing.Point(20, 224)
        Me.LabelLanguageModulanzahl.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageModulanzahl.Name = "LabelLanguageModulanzahl"
        Me.LabelLanguageModulanzahl.Size = New System.Drawing.Size(280, 23)
        Me.LabelLanguageModulanzahl.TabIndex = 10
        Me.LabelLanguageModulanzahl.Text = "Modulanzahl"
        Me.LabelLanguageModulanzahl.Value = "Modulanzahl"
        '
        'LabelStatik
        '
        Me.LabelStatik.Location = New System.Drawing.Point(349, 224)
        Me.LabelStatik.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelStatik.Name = "LabelStatik"
        Me.LabelStatik.Size = New System.Drawing.Size(280, 23)
        Me.LabelStatik.TabIndex = 23
        '
        'LabelDachform
        '
        Me.LabelDachform.Location = New System.Drawing.Point(349, 257)
        Me.LabelDachform.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelDachform.Name = "LabelDachform"
        Me.LabelDachform.Size = New System.Drawing.Size(280, 23)
        Me.LabelDachform.TabIndex = 24
        '
        'LabelLanguageMontage
        '
        Me.LabelLanguageMontage.Location = New System.Drawing.Point(20, 129)
        Me.LabelLanguageMontage.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.LabelLanguageMontage.Name = "LabelLanguageMontage"
        Me.LabelLanguageMontage.Size = New System.Drawing.Size(280, 23)
        Me.LabelLanguageMontage.TabIndex = 25
        Me.LabelLanguageMontage.Text = "Montage"
        Me.LabelLanguageMontage.Value = "Montage"
        '
        'TextboxDescValueUnitConverterRoofInclination
        '
        Me.TextboxDescValueUnitConverterRoofInclination.Abstand = 23
        Me.TextboxDescValueUnitConverterRoofInclination.AllowUnitConvert = True
        Me.TextboxDescValueUnitConverterRoofInclination.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextboxDescValueUnitConverterRoofInclination.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextboxDescValueUnitConverterRoofInclination.Location = New System.Drawing.Point(1, 70)
        Me.TextboxDescValueUnitConverterRoofInclination.Name = "TextboxDescValueUnitConverterRoofInclination"
        Me.TextboxDescValueUnitConverterRoofInclination.NumericOnly = True
        Me.TextboxDescValueUnitConverterRoofInclination.PasswordChar = ChrW(0)
        Me.TextboxDescValueUnitConverterRoofInclination.Size = New System.Drawing.Size(499, 23)
        Me.TextboxDescValueUnitConverterRoofInclination.TabIndex = 69
        Me.TextboxDescValueUnitConverterRoofInclination.Text = "Dachneigung"
        Me.TextboxDescValueUnitConverterRoofInclination.Setting_Text = "Dachneigung"
        Me.TextboxDescValueUnitConverterRoofInclination.Setting_captionUnit = "°"
        Me.TextboxDescValueUnitConverterRoofInclination.ToolTipText = "Dachneigung"
        Me.TextboxDescValueUnitConverterRoofInclination.Setting_unit_saved = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.TextboxDescValueUnitConverterRoofInclination.Setting_Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.TextboxDescValueUnitConverterRoofInclination.Setting_ReadOnly = False
        Me.TextboxDescValueUnitConverterRoofInclination.WidthDescription = 314
        Me.TextboxDescValueUnitConverterRoofInclination.WidthValue = 125
        '
        'UserGestellsystemMiveTro
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.GroupBoxLanguageGestell)
        Me.Name = "UserGestellsystemMiveTro"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.Text = "UserGestellsystem"
        Me.GroupBoxLanguageGestell.ResumeLayout(False)
        Me.PanelAusrichtung.ResumeLayout(False)
        CType(Me.NumericUpDownLanguageAzimuth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
