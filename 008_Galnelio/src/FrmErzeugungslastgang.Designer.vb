<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmErzeugungslastgang
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmErzeugungslastgang))
		Me.labKontinent = New Galnelio.Controls.LabelLanguage()
		Me.btnExport = New Galnelio.Controls.ButtonLanguage()
		Me.cbKontinent = New Galnelio.Controls.ComboBoxLanguage()
		Me.cbLand = New Galnelio.Controls.ComboBoxLanguage()
		Me.cbRegion = New Galnelio.Controls.ComboBoxLanguage()
		Me.cbStadt = New Galnelio.Controls.ComboBoxLanguage()
		Me.txtDachneigung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
		Me.txtAusrichtung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
		Me.cbPVMTyp = New Galnelio.Controls.ComboBoxLanguage()
		Me.cbPVMHersteller = New Galnelio.Controls.ComboBoxLanguage()
		Me.txtNennleistung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
		Me.labLand = New Galnelio.Controls.LabelLanguage()
		Me.labRegion = New Galnelio.Controls.LabelLanguage()
		Me.labStadt = New Galnelio.Controls.LabelLanguage()
		Me.labPVMHersteller = New Galnelio.Controls.LabelLanguage()
		Me.labPVMTyp = New Galnelio.Controls.LabelLanguage()
		Me.SuspendLayout()
		'
		'buFrmBaseOk
		'
		Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.BackgroundImage"), System.Drawing.Image)
		Me.buFrmBaseOk.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.buFrmBaseOk.Location = New System.Drawing.Point(124, 352)
		'
		'buFrmBaseClose
		'
		Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
		Me.buFrmBaseClose.Location = New System.Drawing.Point(235, 352)
		'
		'buFrmBaseApply
		'
		Me.buFrmBaseApply.Location = New System.Drawing.Point(-64, 332)
		'
		'labKontinent
		'
		Me.labKontinent.AutoSize = True
		Me.labKontinent.BackColor = System.Drawing.Color.Transparent
		Me.labKontinent.Font = New System.Drawing.Font("", 9.0!)
		Me.labKontinent.ForeColor = System.Drawing.Color.Black
		Me.labKontinent.Forecolor = System.Drawing.Color.Black
		Me.labKontinent.Location = New System.Drawing.Point(13, 49)
		Me.labKontinent.Name = "labKontinent"
		Me.labKontinent.Size = New System.Drawing.Size(76, 15)
		Me.labKontinent.TabIndex = 6
		Me.labKontinent.Text = "i_Continent"
		Me.labKontinent.TextKey = "i_Continent"
		'
		'btnExport
		'
		Me.btnExport.AllowDrop = True
		Me.btnExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
		Me.btnExport.BackgroundImage = CType(resources.GetObject("btnExport.BackgroundImage"), System.Drawing.Image)
		Me.btnExport.Cursor = System.Windows.Forms.Cursors.Default
		Me.btnExport.DrawPicture = False
		Me.btnExport.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
		Me.btnExport.Location = New System.Drawing.Point(12, 352)
		Me.btnExport.Name = "btnExport"
		Me.btnExport.Picture2Draw = Nothing
		Me.btnExport.Picture2DrawDefault = Nothing
		Me.btnExport.Picture2DrawHover = Nothing
		Me.btnExport.Size = New System.Drawing.Size(105, 23)
		Me.btnExport.TabIndex = 7
		Me.btnExport.TextKey = "i_3D-Export"
		'
		'cbKontinent
		'
		Me.cbKontinent.BackColor = System.Drawing.Color.White
		Me.cbKontinent.Backcolor = System.Drawing.Color.White
		Me.cbKontinent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbKontinent.FormattingEnabled = True
		Me.cbKontinent.Location = New System.Drawing.Point(124, 46)
		Me.cbKontinent.Name = "cbKontinent"
		Me.cbKontinent.Size = New System.Drawing.Size(185, 23)
		Me.cbKontinent.TabIndex = 8
		'
		'cbLand
		'
		Me.cbLand.BackColor = System.Drawing.Color.White
		Me.cbLand.Backcolor = System.Drawing.Color.White
		Me.cbLand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbLand.FormattingEnabled = True
		Me.cbLand.Location = New System.Drawing.Point(124, 75)
		Me.cbLand.Name = "cbLand"
		Me.cbLand.Size = New System.Drawing.Size(185, 23)
		Me.cbLand.TabIndex = 9
		'
		'cbRegion
		'
		Me.cbRegion.BackColor = System.Drawing.Color.White
		Me.cbRegion.Backcolor = System.Drawing.Color.White
		Me.cbRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbRegion.FormattingEnabled = True
		Me.cbRegion.Location = New System.Drawing.Point(124, 104)
		Me.cbRegion.Name = "cbRegion"
		Me.cbRegion.Size = New System.Drawing.Size(185, 23)
		Me.cbRegion.TabIndex = 10
		'
		'cbStadt
		'
		Me.cbStadt.BackColor = System.Drawing.Color.White
		Me.cbStadt.Backcolor = System.Drawing.Color.White
		Me.cbStadt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbStadt.FormattingEnabled = True
		Me.cbStadt.Location = New System.Drawing.Point(124, 133)
		Me.cbStadt.Name = "cbStadt"
		Me.cbStadt.Size = New System.Drawing.Size(185, 23)
		Me.cbStadt.TabIndex = 11
		'
		'txtDachneigung
		'
		Me.txtDachneigung.AllgemeineHoehe = 23
		Me.txtDachneigung.AllowDrop = True
		Me.txtDachneigung.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
		Me.txtDachneigung.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
		Me.txtDachneigung.Location = New System.Drawing.Point(13, 162)
		Me.txtDachneigung.MaxValue = New Decimal(New Integer() {90, 0, 0, 0})
		Me.txtDachneigung.Name = "txtDachneigung"
		Me.txtDachneigung.NotEmpty = True
		Me.txtDachneigung.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
		Me.txtDachneigung.Size = New System.Drawing.Size(346, 23)
		Me.txtDachneigung.TabIndex = 13
		Me.txtDachneigung.TextKey = Nothing
		Me.txtDachneigung.TextKeyDescription = "i_TSlope"
		Me.txtDachneigung.TextKeyValue = "i_SpaceShort"
		Me.txtDachneigung.TextUnit = "°"
		Me.txtDachneigung.ValueMaske = Global.Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
		Me.txtDachneigung.WidthDescription = 101
		Me.txtDachneigung.WidthValue = 185
		'
		'txtAusrichtung
		'
		Me.txtAusrichtung.AllgemeineHoehe = 23
		Me.txtAusrichtung.AllowDrop = True
		Me.txtAusrichtung.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
		Me.txtAusrichtung.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
		Me.txtAusrichtung.Location = New System.Drawing.Point(13, 191)
		Me.txtAusrichtung.MaxValue = New Decimal(New Integer() {360, 0, 0, 0})
		Me.txtAusrichtung.Name = "txtAusrichtung"
		Me.txtAusrichtung.NotEmpty = True
		Me.txtAusrichtung.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
		Me.txtAusrichtung.Size = New System.Drawing.Size(346, 23)
		Me.txtAusrichtung.TabIndex = 14
		Me.txtAusrichtung.TextKey = ""
		Me.txtAusrichtung.TextKeyDescription = "i_SDirection"
		Me.txtAusrichtung.TextKeyValue = "i_SpaceShort"
		Me.txtAusrichtung.TextUnit = "°"
		Me.txtAusrichtung.ValueMaske = Global.Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
		Me.txtAusrichtung.WidthDescription = 101
		Me.txtAusrichtung.WidthValue = 185
		'
		'cbPVMTyp
		'
		Me.cbPVMTyp.BackColor = System.Drawing.Color.White
		Me.cbPVMTyp.Backcolor = System.Drawing.Color.White
		Me.cbPVMTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbPVMTyp.FormattingEnabled = True
		Me.cbPVMTyp.Location = New System.Drawing.Point(124, 249)
		Me.cbPVMTyp.Name = "cbPVMTyp"
		Me.cbPVMTyp.Size = New System.Drawing.Size(185, 23)
		Me.cbPVMTyp.TabIndex = 16
		'
		'cbPVMHersteller
		'
		Me.cbPVMHersteller.BackColor = System.Drawing.Color.White
		Me.cbPVMHersteller.Backcolor = System.Drawing.Color.White
		Me.cbPVMHersteller.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cbPVMHersteller.FormattingEnabled = True
		Me.cbPVMHersteller.Location = New System.Drawing.Point(124, 220)
		Me.cbPVMHersteller.Name = "cbPVMHersteller"
		Me.cbPVMHersteller.Size = New System.Drawing.Size(185, 23)
		Me.cbPVMHersteller.TabIndex = 15
		'
		'txtNennleistung
		'
		Me.txtNennleistung.AllgemeineHoehe = 23
		Me.txtNennleistung.AllowDrop = True
		Me.txtNennleistung.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
		Me.txtNennleistung.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
		Me.txtNennleistung.Location = New System.Drawing.Point(13, 278)
		Me.txtNennleistung.MaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
		Me.txtNennleistung.Name = "txtNennleistung"
		Me.txtNennleistung.NotEmpty = True
		Me.txtNennleistung.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
		Me.txtNennleistung.Size = New System.Drawing.Size(346, 23)
		Me.txtNennleistung.TabIndex = 17
		Me.txtNennleistung.TextKey = Nothing
		Me.txtNennleistung.TextKeyDescription = "i_DesignationShort"
		Me.txtNennleistung.TextKeyValue = "i_SpaceShort"
		Me.txtNennleistung.TextUnit = Nothing
		Me.txtNennleistung.ValueMaske = Global.Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
		Me.txtNennleistung.WidthDescription = 101
		Me.txtNennleistung.WidthValue = 185
		'
		'labLand
		'
		Me.labLand.AutoSize = True
		Me.labLand.BackColor = System.Drawing.Color.Transparent
		Me.labLand.Font = New System.Drawing.Font("", 9.0!)
		Me.labLand.ForeColor = System.Drawing.Color.Black
		Me.labLand.Forecolor = System.Drawing.Color.Black
		Me.labLand.Location = New System.Drawing.Point(13, 78)
		Me.labLand.Name = "labLand"
		Me.labLand.Size = New System.Drawing.Size(66, 15)
		Me.labLand.TabIndex = 18
		Me.labLand.Text = "i_Country"
		Me.labLand.TextKey = "i_Country"
		'
		'labRegion
		'
		Me.labRegion.AutoSize = True
		Me.labRegion.BackColor = System.Drawing.Color.Transparent
		Me.labRegion.Font = New System.Drawing.Font("", 9.0!)
		Me.labRegion.ForeColor = System.Drawing.Color.Black
		Me.labRegion.Forecolor = System.Drawing.Color.Black
		Me.labRegion.Location = New System.Drawing.Point(13, 107)
		Me.labRegion.Name = "labRegion"
		Me.labRegion.Size = New System.Drawing.Size(54, 15)
		Me.labRegion.TabIndex = 19
		Me.labRegion.Text = "i_Region"
		Me.labRegion.TextKey = "i_Region"
		'
		'labStadt
		'
		Me.labStadt.AutoSize = True
		Me.labStadt.BackColor = System.Drawing.Color.Transparent
		Me.labStadt.Font = New System.Drawing.Font("", 9.0!)
		Me.labStadt.ForeColor = System.Drawing.Color.Black
		Me.labStadt.Forecolor = System.Drawing.Color.Black
		Me.labStadt.Location = New System.Drawing.Point(13, 136)
		Me.labStadt.Name = "labStadt"
		Me.labStadt.Size = New System.Drawing.Size(33, 15)
		Me.labStadt.TabIndex = 20
		Me.labStadt.Text = "i_City"
		Me.labStadt.TextKey = "i_City"
		'
		'labPVMHersteller
		'
		Me.labPVMHersteller.AutoSize = True
		Me.labPVMHersteller.BackColor = System.Drawing.Color.Transparent
		Me.labPVMHersteller.Font = New System.Drawing.Font("", 9.0!)
		Me.labPVMHersteller.ForeColor = System.Drawing.Color.Black
		Me.labPVMHersteller.Forecolor = System.Drawing.Color.Black
		Me.labPVMHersteller.Location = New System.Drawing.Point(13, 222)
		Me.labPVMHersteller.Name = "labPVMHersteller"
		Me.labPVMHersteller.Size = New System.Drawing.Size(87, 15)
		Me.labPVMHersteller.TabIndex = 22
		Me.labPVMHersteller.Text = "i_Manufacturer"
		Me.labPVMHersteller.TextKey = "i_Manufacturer"
		'
		'labPVMTyp
		'
		Me.labPVMTyp.AutoSize = True
		Me.labPVMTyp.BackColor = System.Drawing.Color.Transparent
		Me.labPVMTyp.Font = New System.Drawing.Font("", 9.0!)
		Me.labPVMTyp.ForeColor = System.Drawing.Color.Black
		Me.labPVMTyp.Forecolor = System.Drawing.Color.Black
		Me.labPVMTyp.Location = New System.Drawing.Point(13, 251)
		Me.labPVMTyp.Name = "labPVMTyp"
		Me.labPVMTyp.Size = New System.Drawing.Size(29, 15)
		Me.labPVMTyp.TabIndex = 23
		Me.labPVMTyp.Text = "i_PVModuleType"
		Me.labPVMTyp.TextKey = "i_PVModuleType"
		'
		'FrmErzeugungslastgang
		'
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
		Me.ClientSize = New System.Drawing.Size(350, 385)
		Me.Controls.Add(Me.labPVMTyp)
		Me.Controls.Add(Me.labPVMHersteller)
		Me.Controls.Add(Me.labStadt)
		Me.Controls.Add(Me.labRegion)
		Me.Controls.Add(Me.labLand)
		Me.Controls.Add(Me.txtNennleistung)
		Me.Controls.Add(Me.cbPVMHersteller)
		Me.Controls.Add(Me.cbPVMTyp)
		Me.Controls.Add(Me.txtAusrichtung)
		Me.Controls.Add(Me.txtDachneigung)
		Me.Controls.Add(Me.cbStadt)
		Me.Controls.Add(Me.cbRegion)
		Me.Controls.Add(Me.cbLand)
		Me.Controls.Add(Me.cbKontinent)
		Me.Controls.Add(Me.btnExport)
		Me.Controls.Add(Me.labKontinent)
		Me.Name = "FrmErzeugungslastgang"
		Me.ShowOkButton = True
		Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
		Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
		Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
		Me.Controls.SetChildIndex(Me.labKontinent, 0)
		Me.Controls.SetChildIndex(Me.btnExport, 0)
		Me.Controls.SetChildIndex(Me.cbKontinent, 0)
		Me.Controls.SetChildIndex(Me.cbLand, 0)
		Me.Controls.SetChildIndex(Me.cbRegion, 0)
		Me.Controls.SetChildIndex(Me.cbStadt, 0)
		Me.Controls.SetChildIndex(Me.txtDachneigung, 0)
		Me.Controls.SetChildIndex(Me.txtAusrichtung, 0)
		Me.Controls.SetChildIndex(Me.cbPVMTyp, 0)
		Me.Controls.SetChildIndex(Me.cbPVMHersteller, 0)
		Me.Controls.SetChildIndex(Me.txtNennleistung, 0)
		Me.Controls.SetChildIndex(Me.labLand, 0)
		Me.Controls.SetChildIndex(Me.labRegion, 0)
		Me.Controls.SetChildIndex(Me.labStadt, 0)
		Me.Controls.SetChildIndex(Me.labPVMHersteller, 0)
		Me.Controls.SetChildIndex(Me.labPVMTyp, 0)
		Me.ResumeLayout(False)
		Me.PerformLayout()

    End Sub
    Friend WithEvents labKontinent As Galnelio.Controls.LabelLanguage
    Friend WithEvents btnExport As Galnelio.Controls.ButtonLanguage
	Friend WithEvents cbKontinent As Galnelio.Controls.ComboBoxLanguage
	Friend WithEvents cbLand As Galnelio.Controls.ComboBoxLanguage
	Friend WithEvents cbRegion As Galnelio.Controls.ComboBoxLanguage
	Friend WithEvents cbStadt As Galnelio.Controls.ComboBoxLanguage
	Friend WithEvents txtDachneigung As Galnelio.Controls.TextBoxDescValueUnitLanguage
	Friend WithEvents txtAusrichtung As Galnelio.Controls.TextBoxDescValueUnitLanguage
	Friend WithEvents cbPVMTyp As Galnelio.Controls.ComboBoxLanguage
	Friend WithEvents cbPVMHersteller As Galnelio.Controls.ComboBoxLanguage
	Friend WithEvents txtNennleistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
	Friend WithEvents labLand As Galnelio.Controls.LabelLanguage
	Friend WithEvents labRegion As Galnelio.Controls.LabelLanguage
	Friend WithEvents labStadt As Galnelio.Controls.LabelLanguage
	Friend WithEvents labPVMHersteller As Galnelio.Controls.LabelLanguage
	Friend WithEvents labPVMTyp As Galnelio.Controls.LabelLanguage
End Class
