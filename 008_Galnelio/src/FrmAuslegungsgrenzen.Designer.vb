<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmAuslegungsgrenzen
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAuslegungsgrenzen))
        Me.cbBenutzeUserModulTemperatur = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbBenutzeUserAuslegungsverhaeltnis = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbTemperaturVonUoc_Grad = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbAuslegungsverhaeltnisVon_Prozent = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbTemperaturBis_Grad = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbAuslegungsverhaeltnisBis_Prozent = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.cbACNennLeistung_Total = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbACNennLeistungVon_Total = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbACNennLeistungBis_Total = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.panACNennleistung_Total = New System.Windows.Forms.Panel()
        Me.btnHelp = New Galnelio.Controls.ButtonLanguage()
        Me.cbNsr = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbCosPhi = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.cbCosPhi = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbDachuebergreifend = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbTemperaturVonUmpp_Grad = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.panACNennleistung_Total.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.buFrmBaseOk.Location = New System.Drawing.Point(394, 238)
        Me.buFrmBaseOk.TabIndex = 15
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(507, 217)
        Me.buFrmBaseClose.TabIndex = 14
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(266, 236)
        '
        'cbBenutzeUserModulTemperatur
        '
        Me.cbBenutzeUserModulTemperatur.Backcolor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.cbBenutzeUserModulTemperatur.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbBenutzeUserModulTemperatur.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cbBenutzeUserModulTemperatur.Location = New System.Drawing.Point(12, 62)
        Me.cbBenutzeUserModulTemperatur.Name = "cbBenutzeUserModulTemperatur"
        Me.cbBenutzeUserModulTemperatur.Size = New System.Drawing.Size(585, 23)
        Me.cbBenutzeUserModulTemperatur.TabIndex = 4
        Me.cbBenutzeUserModulTemperatur.Text = "Frm_Auslegungsgrenzen_cBBenutzeUserModulTemperatur"
        Me.cbBenutzeUserModulTemperatur.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cbBenutzeUserModulTemperatur.TextKey = "Frm_Auslegungsgrenzen_cBBenutzeUserModulTemperatur"
        Me.cbBenutzeUserModulTemperatur.UseCompatibleTextRendering = True
        Me.cbBenutzeUserModulTemperatur.UseVisualStyleBackColor = True
        '
        'cbBenutzeUserAuslegungsverhaeltnis
        '
        Me.cbBenutzeUserAuslegungsverhaeltnis.Backcolor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.cbBenutzeUserAuslegungsverhaeltnis.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbBenutzeUserAuslegungsverhaeltnis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cbBenutzeUserAuslegungsverhaeltnis.Location = New System.Drawing.Point(12, 36)
        Me.cbBenutzeUserAuslegungsverhaeltnis.Name = "cbBenutzeUserAuslegungsverhaeltnis"
        Me.cbBenutzeUserAuslegungsverhaeltnis.Size = New System.Drawing.Size(585, 23)
        Me.cbBenutzeUserAuslegungsverhaeltnis.TabIndex = 0
        Me.cbBenutzeUserAuslegungsverhaeltnis.Text = "Frm_Auslegungsgrenzen_cBBenutzeUserAuslegungsverhaeltnis"
        Me.cbBenutzeUserAuslegungsverhaeltnis.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cbBenutzeUserAuslegungsverhaeltnis.TextKey = "Frm_Auslegungsgrenzen_cBBenutzeUserAuslegungsverhaeltnis"
        Me.cbBenutzeUserAuslegungsverhaeltnis.UseCompatibleTextRendering = True
        Me.cbBenutzeUserAuslegungsverhaeltnis.UseVisualStyleBackColor = True
        '
        'tbTemperaturVonUoc_Grad
        '
        Me.tbTemperaturVonUoc_Grad.AbstandValue = 0
        Me.tbTemperaturVonUoc_Grad.AllgemeineHoehe = 23
        Me.tbTemperaturVonUoc_Grad.AllowDrop = True
        Me.tbTemperaturVonUoc_Grad.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.tbTemperaturVonUoc_Grad.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.tbTemperaturVonUoc_Grad.CheckMinMaxValue = True
        Me.tbTemperaturVonUoc_Grad.Enabled = False
        Me.tbTemperaturVonUoc_Grad.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.tbTemperaturVonUoc_Grad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbTemperaturVonUoc_Grad.ForeColorTxt = System.Drawing.Color.White
        Me.tbTemperaturVonUoc_Grad.GT = True
        Me.tbTemperaturVonUoc_Grad.Location = New System.Drawing.Point(292, 62)
        Me.tbTemperaturVonUoc_Grad.LocationDesc = New System.Drawing.Point(0, 1)
        Me.tbTemperaturVonUoc_Grad.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbTemperaturVonUoc_Grad.MaxLength = 15
        Me.tbTemperaturVonUoc_Grad.MinValue = New Decimal(New Integer() {99999, 0, 0, -2147483648})
        Me.tbTemperaturVonUoc_Grad.Name = "tbTemperaturVonUoc_Grad"
        Me.tbTemperaturVonUoc_Grad.NotEmpty = True
        Me.tbTemperaturVonUoc_Grad.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbTemperaturVonUoc_Grad.Size = New System.Drawing.Size(130, 23)
        Me.tbTemperaturVonUoc_Grad.TabIndex = 5
        Me.tbTemperaturVonUoc_Grad.TextKey = Nothing
        Me.tbTemperaturVonUoc_Grad.TextKeyDescription = "Frm_Auslegungsgrenzen_tBTemperaturVonUoc"
        Me.tbTemperaturVonUoc_Grad.TextKeyValue = "Frm_Auslegungsgrenzen_tBTemperaturVonUoc"
        Me.tbTemperaturVonUoc_Grad.TextUnit = "°C"
        Me.tbTemperaturVonUoc_Grad.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbTemperaturVonUoc_Grad.ValuePlusMinusAllowed = True
        Me.tbTemperaturVonUoc_Grad.WidthDescription = 40
        Me.tbTemperaturVonUoc_Grad.WidthUnit = 0
        Me.tbTemperaturVonUoc_Grad.WidthValue = 90
        '
        'tbAuslegungsverhaeltnisVon_Prozent
        '
        Me.tbAuslegungsverhaeltnisVon_Prozent.AbstandValue = 0
        Me.tbAuslegungsverhaeltnisVon_Prozent.AllgemeineHoehe = 23
        Me.tbAuslegungsverhaeltnisVon_Prozent.AllowDrop = True
        Me.tbAuslegungsverhaeltnisVon_Prozent.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.tbAuslegungsverhaeltnisVon_Prozent.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.tbAuslegungsverhaeltnisVon_Prozent.CheckMinMaxValue = True
        Me.tbAuslegungsverhaeltnisVon_Prozent.Enabled = False
        Me.tbAuslegungsverhaeltnisVon_Prozent.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.tbAuslegungsverhaeltnisVon_Prozent.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbAuslegungsverhaeltnisVon_Prozent.ForeColorTxt = System.Drawing.Color.White
        Me.tbAuslegungsverhaeltnisVon_Prozent.GT = True
        Me.tbAuslegungsverhaeltnisVon_Prozent.Location = New System.Drawing.Point(292, 36)
        Me.tbAuslegungsverhaeltnisVon_Prozent.LocationDesc = New System.Drawing.Point(0, 1)
        Me.tbAuslegungsverhaeltnisVon_Prozent.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbAuslegungsverhaeltnisVon_Prozent.MaxLength = 15
        Me.tbAuslegungsverhaeltnisVon_Prozent.Name = "tbAuslegungsverhaeltnisVon_Prozent"
        Me.tbAuslegungsverhaeltnisVon_Prozent.NotEmpty = True
        Me.tbAuslegungsverhaeltnisVon_Prozent.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbAuslegungsverhaeltnisVon_Prozent.Size = New System.Drawing.Size(130, 23)
        Me.tbAuslegungsverhaeltnisVon_Prozent.TabIndex = 1
        Me.tbAuslegungsverhaeltnisVon_Prozent.TextKey = Nothing
        Me.tbAuslegungsverhaeltnisVon_Prozent.TextKeyDescription = "Frm_Auslegungsgrenzen_tBAuslegungsverhaeltnisVon"
        Me.tbAuslegungsverhaeltnisVon_Prozent.TextKeyValue = "Frm_Auslegungsgrenzen_tBAuslegungsverhaeltnisVon"
        Me.tbAuslegungsverhaeltnisVon_Prozent.TextUnit = "%"
        Me.tbAuslegungsverhaeltnisVon_Prozent.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbAuslegungsverhaeltnisVon_Prozent.WidthDescription = 40
        Me.tbAuslegungsverhaeltnisVon_Prozent.WidthUnit = 0
        Me.tbAuslegungsverhaeltnisVon_Prozent.WidthValue = 90
        '
        'tbTemperaturBis_Grad
        '
        Me.tbTemperaturBis_Grad.AbstandValue = 0
        Me.tbTemperaturBis_Grad.AllgemeineHoehe = 23
        Me.tbTemperaturBis_Grad.AllowDrop = True
        Me.tbTemperaturBis_Grad.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.tbTemperaturBis_Grad.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.tbTemperaturBis_Grad.CheckMinMaxValue = True
        Me.tbTemperaturBis_Grad.Enabled = False
        Me.tbTemperaturBis_Grad.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.tbTemperaturBis_Grad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbTemperaturBis_Grad.ForeColorTxt = System.Drawing.Color.White
        Me.tbTemperaturBis_Grad.GT = True
        Me.tbTemperaturBis_Grad.Location = New System.Drawing.Point(437, 62)
        Me.tbTemperaturBis_Grad.LocationDesc = New System.Drawing.Point(0, 1)
        Me.tbTemperaturBis_Grad.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbTemperaturBis_Grad.MaxLength = 15
        Me.tbTemperaturBis_Grad.MinValue = New Decimal(New Integer() {99999, 0, 0, -2147483648})
        Me.tbTemperaturBis_Grad.Name = "tbTemperaturBis_Grad"
        Me.tbTemperaturBis_Grad.NotEmpty = True
        Me.tbTemperaturBis_Grad.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbTemperaturBis_Grad.Size = New System.Drawing.Size(160, 23)
        Me.tbTemperaturBis_Grad.TabIndex = 6
        Me.tbTemperaturBis_Grad.TextKey = Nothing
        Me.tbTemperaturBis_Grad.TextKeyDescription = "Frm_Auslegungsgrenzen_tBTemperaturBis"
        Me.tbTemperaturBis_Grad.TextKeyValue = "Frm_Auslegungsgrenzen_tBTemperaturBis"
        Me.tbTemperaturBis_Grad.TextUnit = "°C"
        Me.tbTemperaturBis_Grad.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbTemperaturBis_Grad.ValuePlusMinusAllowed = True
        Me.tbTemperaturBis_Grad.WidthDescription = 40
        Me.tbTemperaturBis_Grad.WidthUnit = 30
        Me.tbTemperaturBis_Grad.WidthValue = 90
        '
        'tbAuslegungsverhaeltnisBis_Prozent
        '
        Me.tbAuslegungsverhaeltnisBis_Prozent.AbstandValue = 0
        Me.tbAuslegungsverhaeltnisBis_Prozent.AllgemeineHoehe = 23
        Me.tbAuslegungsverhaeltnisBis_Prozent.AllowDrop = True
        Me.tbAuslegungsverhaeltnisBis_Prozent.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.tbAuslegungsverhaeltnisBis_Prozent.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.tbAuslegungsverhaeltnisBis_Prozent.CheckMinMaxValue = True
        Me.tbAuslegungsverhaeltnisBis_Prozent.Enabled = False
        Me.tbAuslegungsverhaeltnisBis_Prozent.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.tbAuslegungsverhaeltnisBis_Prozent.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbAuslegungsverhaeltnisBis_Prozent.ForeColorTxt = System.Drawing.Color.White
        Me.tbAuslegungsverhaeltnisBis_Prozent.GT = True
        Me.tbAuslegungsverhaeltnisBis_Prozent.Location = New System.Drawing.Point(437, 36)
        Me.tbAuslegungsverhaeltnisBis_Prozent.LocationDesc = New System.Drawing.Point(0, 1)
        Me.tbAuslegungsverhaeltnisBis_Prozent.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbAuslegungsverhaeltnisBis_Prozent.MaxLength = 15
        Me.tbAuslegungsverhaeltnisBis_Prozent.Name = "tbAuslegungsverhaeltnisBis_Prozent"
        Me.tbAuslegungsverhaeltnisBis_Prozent.NotEmpty = True
        Me.tbAuslegungsverhaeltnisBis_Prozent.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbAuslegungsverhaeltnisBis_Prozent.Size = New System.Drawing.Size(160, 23)
        Me.tbAuslegungsverhaeltnisBis_Prozent.TabIndex = 2
        Me.tbAuslegungsverhaeltnisBis_Prozent.TextKey = Nothing
        Me.tbAuslegungsverhaeltnisBis_Prozent.TextKeyDescription = "Frm_Auslegungsgrenzen_tBAuslegungsverhaeltnisBis"
        Me.tbAuslegungsverhaeltnisBis_Prozent.TextKeyValue = "Frm_Auslegungsgrenzen_tBAuslegungsverhaeltnisBis"
        Me.tbAuslegungsverhaeltnisBis_Prozent.TextUnit = "%"
        Me.tbAuslegungsverhaeltnisBis_Prozent.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbAuslegungsverhaeltnisBis_Prozent.WidthDescription = 40
        Me.tbAuslegungsverhaeltnisBis_Prozent.WidthUnit = 30
        Me.tbAuslegungsverhaeltnisBis_Prozent.WidthValue = 90
        '
        'cbACNennLeistung_Total
        '
        Me.cbACNennLeistung_Total.Backcolor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.cbACNennLeistung_Total.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbACNennLeistung_Total.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cbACNennLeistung_Total.Location = New System.Drawing.Point(12, 0)
        Me.cbACNennLeistung_Total.Name = "cbACNennLeistung_Total"
        Me.cbACNennLeistung_Total.Size = New System.Drawing.Size(250, 23)
        Me.cbACNennLeistung_Total.TabIndex = 2
        Me.cbACNennLeistung_Total.Text = "Frm_Auslegungsgrenzen_cbAcNennLeistung"
        Me.cbACNennLeistung_Total.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cbACNennLeistung_Total.TextKey = "Frm_Auslegungsgrenzen_cbAcNennLeistung"
        Me.cbACNennLeistung_Total.UseCompatibleTextRendering = True
        Me.cbACNennLeistung_Total.UseVisualStyleBackColor = True
        '
        'tbACNennLeistungVon_Total
        '
        Me.tbACNennLeistungVon_Total.AbstandValue = 0
        Me.tbACNennLeistungVon_Total.AllgemeineHoehe = 23
        Me.tbACNennLeistungVon_Total.AllowDrop = True
        Me.tbACNennLeistungVon_Total.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.tbACNennLeistungVon_Total.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.tbACNennLeistungVon_Total.CheckMinMaxValue = True
        Me.tbACNennLeistungVon_Total.Enabled = False
        Me.tbACNennLeistungVon_Total.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.tbACNennLeistungVon_Total.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbACNennLeistungVon_Total.ForeColorTxt = System.Drawing.Color.White
        Me.tbACNennLeistungVon_Total.GT = True
        Me.tbACNennLeistungVon_Total.Location = New System.Drawing.Point(292, 0)
        Me.tbACNennLeistungVon_Total.LocationDesc = New System.Drawing.Point(0, 1)
        Me.tbACNennLeistungVon_Total.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbACNennLeistungVon_Total.MaxLength = 15
        Me.tbACNennLeistungVon_Total.Name = "tbACNennLeistungVon_Total"
        Me.tbACNennLeistungVon_Total.NotEmpty = True
        Me.tbACNennLeistungVon_Total.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbACNennLeistungVon_Total.Size = New System.Drawing.Size(130, 23)
        Me.tbACNennLeistungVon_Total.TabIndex = 0
        Me.tbACNennLeistungVon_Total.TextKey = Nothing
        Me.tbACNennLeistungVon_Total.TextKeyDescription = "Frm_Auslegungsgrenzen_tBAcNennleistungVon"
        Me.tbACNennLeistungVon_Total.TextKeyValue = "Frm_Auslegungsgrenzen_tBAcNennleistungVon"
        Me.tbACNennLeistungVon_Total.TextUnit = "kW"
        Me.tbACNennLeistungVon_Total.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
        Me.tbACNennLeistungVon_Total.WidthDescription = 40
        Me.tbACNennLeistungVon_Total.WidthUnit = 0
        Me.tbACNennLeistungVon_Total.WidthValue = 90
        '
        'tbACNennLeistungBis_Total
        '
        Me.tbACNennLeistungBis_Total.AbstandValue = 0
        Me.tbACNennLeistungBis_Total.AllgemeineHoehe = 23
        Me.tbACNennLeistungBis_Total.AllowDrop = True
        Me.tbACNennLeistungBis_Total.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.tbACNennLeistungBis_Total.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.tbACNennLeistungBis_Total.CheckMinMaxValue = True
        Me.tbACNennLeistungBis_Total.Enabled = False
        Me.tbACNennLeistungBis_Total.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.tbACNennLeistungBis_Total.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbACNennLeistungBis_Total.ForeColorTxt = System.Drawing.Color.White
        Me.tbACNennLeistungBis_Total.GT = True
        Me.tbACNennLeistungBis_Total.Location = New System.Drawing.Point(437, 0)
        Me.tbACNennLeistungBis_Total.LocationDesc = New System.Drawing.Point(0, 1)
        Me.tbACNennLeistungBis_Total.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbACNennLeistungBis_Total.MaxLength = 15
        Me.tbACNennLeistungBis_Total.MaxValue = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.tbACNennLeistungBis_Total.Name = "tbACNennLeistungBis_Total"
        Me.tbACNennLeistungBis_Total.NotEmpty = True
        Me.tbACNennLeistungBis_Total.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbACNennLeistungBis_Total.Size = New System.Drawing.Size(160, 23)
        Me.tbACNennLeistungBis_Total.TabIndex = 1
        Me.tbACNennLeistungBis_Total.TextKey = Nothing
        Me.tbACNennLeistungBis_Total.TextKeyDescription = "Frm_Auslegungsgrenzen_tBAcNennleistungBis"
        Me.tbACNennLeistungBis_Total.TextKeyValue = "Frm_Auslegungsgrenzen_tBAcNennleistungBis"
        Me.tbACNennLeistungBis_Total.TextUnit = "kW"
        Me.tbACNennLeistungBis_Total.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
        Me.tbACNennLeistungBis_Total.WidthDescription = 40
        Me.tbACNennLeistungBis_Total.WidthUnit = 30
        Me.tbACNennLeistungBis_Total.WidthValue = 90
        '
        'panACNennleistung_Total
        '
        Me.panACNennleistung_Total.Controls.Add(Me.cbACNennLeistung_Total)
        Me.panACNennleistung_Total.Controls.Add(Me.tbACNennLeistungVon_Total)
        Me.panACNennleistung_Total.Controls.Add(Me.tbACNennLeistungBis_Total)
        Me.panACNennleistung_Total.Location = New System.Drawing.Point(0, 112)
        Me.panACNennleistung_Total.Name = "panACNennleistung_Total"
        Me.panACNennleistung_Total.Size = New System.Drawing.Size(702, 23)
        Me.panACNennleistung_Total.TabIndex = 9
        Me.panACNennleistung_Total.Visible = False
        '
        'btnHelp
        '
        Me.btnHelp.AllowDrop = True
        Me.btnHelp.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.btnHelp.BackgroundImage = CType(resources.GetObject("btnHelp.BackgroundImage"), System.Drawing.Image)
        Me.btnHelp.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnHelp.DrawPicture = False
        Me.btnHelp.ForeColor = System.Drawing.Color.White
        Me.btnHelp.Location = New System.Drawing.Point(593, 36)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Picture2Draw = Nothing
        Me.btnHelp.Picture2DrawDefault = Nothing
        Me.btnHelp.Picture2DrawHover = Nothing
        Me.btnHelp.Size = New System.Drawing.Size(27, 22)
        Me.btnHelp.TabIndex = 3
        Me.btnHelp.TextKey = ""
        '
        'cbNsr
        '
        Me.cbNsr.Backcolor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.cbNsr.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbNsr.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cbNsr.Location = New System.Drawing.Point(12, 164)
        Me.cbNsr.Name = "cbNsr"
        Me.cbNsr.Size = New System.Drawing.Size(315, 23)
        Me.cbNsr.TabIndex = 12
        Me.cbNsr.Text = "Frm_Auslegungsgrenzen_cbNSR"
        Me.cbNsr.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cbNsr.TextKey = "Frm_Auslegungsgrenzen_cbNSR"
        Me.cbNsr.UseCompatibleTextRendering = True
        Me.cbNsr.UseVisualStyleBackColor = True
        '
        'tbCosPhi
        '
        Me.tbCosPhi.AbstandValue = 0
        Me.tbCosPhi.AllgemeineHoehe = 23
        Me.tbCosPhi.AllowDrop = True
        Me.tbCosPhi.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.tbCosPhi.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.tbCosPhi.CheckMinMaxValue = True
        Me.tbCosPhi.Enabled = False
        Me.tbCosPhi.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.tbCosPhi.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbCosPhi.ForeColorTxt = System.Drawing.Color.White
        Me.tbCosPhi.GT = True
        Me.tbCosPhi.Location = New System.Drawing.Point(476, 138)
        Me.tbCosPhi.LocationDesc = New System.Drawing.Point(0, 1)
        Me.tbCosPhi.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbCosPhi.MaxLength = 15
        Me.tbCosPhi.MaxValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.tbCosPhi.MinValue = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.tbCosPhi.Name = "tbCosPhi"
        Me.tbCosPhi.NotEmpty = True
        Me.tbCosPhi.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbCosPhi.Size = New System.Drawing.Size(121, 23)
        Me.tbCosPhi.TabIndex = 11
        Me.tbCosPhi.TextKey = ""
        Me.tbCosPhi.TextKeyValue = "Frm_Auslegungsgrenzen_tBCosPhi"
        Me.tbCosPhi.TextUnit = ""
        Me.tbCosPhi.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbCosPhi.WidthDescription = 1
        Me.tbCosPhi.WidthUnit = 30
        Me.tbCosPhi.WidthValue = 90
        '
        'cbCosPhi
        '
        Me.cbCosPhi.Backcolor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.cbCosPhi.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbCosPhi.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cbCosPhi.Location = New System.Drawing.Point(12, 138)
        Me.cbCosPhi.Name = "cbCosPhi"
        Me.cbCosPhi.Size = New System.Drawing.Size(315, 23)
        Me.cbCosPhi.TabIndex = 10
        Me.cbCosPhi.Text = "Frm_Auslegungsgrenzen_cbCosPhi"
        Me.cbCosPhi.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cbCosPhi.TextKey = "Frm_Auslegungsgrenzen_cbCosPhi"
        Me.cbCosPhi.UseCompatibleTextRendering = True
        Me.cbCosPhi.UseVisualStyleBackColor = True
        '
        'cbDachuebergreifend
        '
        Me.cbDachuebergreifend.Backcolor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.cbDachuebergreifend.Cursor = System.Windows.Forms.Cursors.Default
        Me.cbDachuebergreifend.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.cbDachuebergreifend.Location = New System.Drawing.Point(12, 190)
        Me.cbDachuebergreifend.Name = "cbDachuebergreifend"
        Me.cbDachuebergreifend.Size = New System.Drawing.Size(315, 23)
        Me.cbDachuebergreifend.TabIndex = 13
        Me.cbDachuebergreifend.Text = "Frm_Auslegungsgrenzen_cBDachuebergreifend"
        Me.cbDachuebergreifend.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.cbDachuebergreifend.TextKey = "Frm_Auslegungsgrenzen_cBDachuebergreifend"
        Me.cbDachuebergreifend.UseCompatibleTextRendering = True
        Me.cbDachuebergreifend.UseVisualStyleBackColor = True
        '
        'tbTemperaturVonUmpp_Grad
        '
        Me.tbTemperaturVonUmpp_Grad.AbstandValue = 0
        Me.tbTemperaturVonUmpp_Grad.AllgemeineHoehe = 23
        Me.tbTemperaturVonUmpp_Grad.AllowDrop = True
        Me.tbTemperaturVonUmpp_Grad.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.tbTemperaturVonUmpp_Grad.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.tbTemperaturVonUmpp_Grad.CheckMinMaxValue = True
        Me.tbTemperaturVonUmpp_Grad.Enabled = False
        Me.tbTemperaturVonUmpp_Grad.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.tbTemperaturVonUmpp_Grad.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.tbTemperaturVonUmpp_Grad.ForeColorTxt = System.Drawing.Color.White
        Me.tbTemperaturVonUmpp_Grad.GT = True
        Me.tbTemperaturVonUmpp_Grad.Location = New System.Drawing.Point(27, 87)
        Me.tbTemperaturVonUmpp_Grad.LocationDesc = New System.Drawing.Point(0, 1)
        Me.tbTemperaturVonUmpp_Grad.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.tbTemperaturVonUmpp_Grad.MaxLength = 15
        Me.tbTemperaturVonUmpp_Grad.MinValue = New Decimal(New Integer() {99999, 0, 0, -2147483648})
        Me.tbTemperaturVonUmpp_Grad.Name = "tbTemperaturVonUmpp_Grad"
        Me.tbTemperaturVonUmpp_Grad.NotEmpty = True
        Me.tbTemperaturVonUmpp_Grad.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbTemperaturVonUmpp_Grad.Size = New System.Drawing.Size(580, 23)
        Me.tbTemperaturVonUmpp_Grad.TabIndex = 8
        Me.tbTemperaturVonUmpp_Grad.TextKey = Nothing
        Me.tbTemperaturVonUmpp_Grad.TextKeyDescription = "Frm_Auslegungsgrenzen_tBTemperaturVonUmpp"
        Me.tbTemperaturVonUmpp_Grad.TextKeyValue = "Frm_Auslegungsgrenzen_tBTemperaturVonUmpp"
        Me.tbTemperaturVonUmpp_Grad.TextUnit = "°C"
        Me.tbTemperaturVonUmpp_Grad.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.tbTemperaturVonUmpp_Grad.ValuePlusMinusAllowed = True
        Me.tbTemperaturVonUmpp_Grad.WidthDescription = 450
        Me.tbTemperaturVonUmpp_Grad.WidthUnit = 40
        Me.tbTemperaturVonUmpp_Grad.WidthValue = 90
        '
        'FrmAuslegungsgrenzen
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(622, 250)
        Me.Controls.Add(Me.tbTemperaturVonUmpp_Grad)
        Me.Controls.Add(Me.panACNennleistung_Total)
        Me.Controls.Add(Me.cbDachuebergreifend)
        Me.Controls.Add(Me.cbCosPhi)
        Me.Controls.Add(Me.tbCosPhi)
        Me.Controls.Add(Me.cbNsr)
        Me.Controls.Add(Me.btnHelp)
        Me.Controls.Add(Me.tbAuslegungsverhaeltnisBis_Prozent)
        Me.Controls.Add(Me.tbTemperaturBis_Grad)
        Me.Controls.Add(Me.tbAuslegungsverhaeltnisVon_Prozent)
        Me.Controls.Add(Me.tbTemperaturVonUoc_Grad)
        Me.Controls.Add(Me.cbBenutzeUserAuslegungsverhaeltnis)
        Me.Controls.Add(Me.cbBenutzeUserModulTemperatur)
        Me.Name = "FrmAuslegungsgrenzen"
        Me.Title = "Frm_Auslegungsgrenzen_Titel"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.cbBenutzeUserModulTemperatur, 0)
        Me.Controls.SetChildIndex(Me.cbBenutzeUserAuslegungsverhaeltnis, 0)
        Me.Controls.SetChildIndex(Me.tbTemperaturVonUoc_Grad, 0)
        Me.Controls.SetChildIndex(Me.tbAuslegungsverhaeltnisVon_Prozent, 0)
        Me.Controls.SetChildIndex(Me.tbTemperaturBis_Grad, 0)
        Me.Controls.SetChildIndex(Me.tbAuslegungsverhaeltnisBis_Prozent, 0)
        Me.Controls.SetChildIndex(Me.btnHelp, 0)
        Me.Controls.SetChildIndex(Me.cbNsr, 0)
        Me.Controls.SetChildIndex(Me.tbCosPhi, 0)
        Me.Controls.SetChildIndex(Me.cbCosPhi, 0)
        Me.Controls.SetChildIndex(Me.cbDachuebergreifend, 0)
        Me.Controls.SetChildIndex(Me.panACNennleistung_Total, 0)
        Me.Controls.SetChildIndex(Me.tbTemperaturVonUmpp_Grad, 0)
        Me.panACNennleistung_Total.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cbBenutzeUserModulTemperatur As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbBenutzeUserAuslegungsverhaeltnis As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents tbTemperaturVonUoc_Grad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbAuslegungsverhaeltnisVon_Prozent As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbTemperaturBis_Grad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbAuslegungsverhaeltnisBis_Prozent As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents btnHelp As Galnelio.Controls.ButtonLanguage
    Friend WithEvents cbNsr As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents tbCosPhi As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbCosPhi As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDachuebergreifend As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents tbACNennLeistungVon_Total As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbACNennLeistungBis_Total As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cbACNennLeistung_Total As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents panACNennleistung_Total As System.Windows.Forms.Panel
    Friend WithEvents tbTemperaturVonUmpp_Grad As Galnelio.Controls.TextBoxDescValueUnitLanguage
End Class
