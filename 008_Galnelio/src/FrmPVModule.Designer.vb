Partial Class FrmPVModule
    Inherits FrmDatabase

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmPVModule))
        Me.ListViewOverview = New Galnelio.Controls.ListView()
        Me.TextBoxText00 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.ComboBoxSelection19 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.TextBoxText02 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxText03 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxValue08 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxValue11 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.CheckBoxOption = New Galnelio.Controls.CheckBoxLanguage()
        Me.TextBoxValue15 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxValue16 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxValue18 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.ComboBoxSelection33 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.LabelCaption32 = New Galnelio.Controls.LabelLanguage()
        Me.TextBoxValue17 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxValue12 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxValue10 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxValue13 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxWeight = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.TextBoxLength = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.TextBoxWidth = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.TextBoxHeight = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.TextBoxValue09 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxValue14 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxValue20 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.LabelCaption33 = New Galnelio.Controls.LabelLanguage()
        Me.ComboBoxSelection21 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.LabelCaption35 = New Galnelio.Controls.LabelLanguage()
        Me.ComboBoxSelection22 = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.LabelCaption37 = New Galnelio.Controls.LabelLanguage()
        Me.ButtonOverview1 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonOverview2 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonEdit1 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonOverview3 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonImportExport1 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonImportExport2 = New Galnelio.Controls.ButtonLanguage()
        Me.ListViewImportExport = New Galnelio.Controls.ListView()
        Me.ButtonCopy1 = New Galnelio.Controls.ButtonLanguage()
        Me.ListViewCopy = New Galnelio.Controls.ListView()
        Me.ButtonImportExport3 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonOverview4 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonEdit5 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonEdit2 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonEdit3 = New Galnelio.Controls.ButtonLanguage()
        Me.ButtonCopy2 = New Galnelio.Controls.ButtonLanguage()
        Me.LabelInfo = New Galnelio.Controls.LabelLanguage()
        Me.TextBoxText01 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.UserpartArtikelsuche1 = New UserpartArtikelsuche()
        Me.ButtonEdit4 = New Galnelio.Controls.ButtonLanguage()
        Me.panDummyTop.SuspendLayout()
        Me.pOverview.SuspendLayout()
        Me.pEdit.SuspendLayout()
        Me.pImportExport.SuspendLayout()
        Me.pCopy.SuspendLayout()
        Me.SuspendLayout()
        '
        'userRegisterkarten
        '
        Me.userRegisterkarten.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.userRegisterkarten.BackgroundImage = CType(resources.GetObject("userRegisterkarten.BackgroundImage"), System.Drawing.Image)
        Me.userRegisterkarten.Size = New System.Drawing.Size(897, 37)
        '
        'panDummyTop
        '
        Me.panDummyTop.Size = New System.Drawing.Size(837, 403)
        '
        'pOverview
        '
        Me.pOverview.Controls.Add(Me.ButtonOverview4)
        Me.pOverview.Controls.Add(Me.ButtonOverview3)
        Me.pOverview.Controls.Add(Me.ButtonOverview2)
        Me.pOverview.Controls.Add(Me.ButtonOverview1)
        Me.pOverview.Controls.Add(Me.ListViewOverview)
        Me.pOverview.Location = New System.Drawing.Point(0, 0)
        Me.pOverview.Size = New System.Drawing.Size(837, 403)
        '
        'pEdit
        '
        Me.pEdit.Controls.Add(Me.TextBoxText01)
        Me.pEdit.Controls.Add(Me.LabelInfo)
        Me.pEdit.Controls.Add(Me.ButtonEdit3)
        Me.pEdit.Controls.Add(Me.ButtonEdit2)
        Me.pEdit.Controls.Add(Me.ButtonEdit5)
        Me.pEdit.Controls.Add(Me.ButtonEdit4)
        Me.pEdit.Controls.Add(Me.ButtonEdit1)
        Me.pEdit.Controls.Add(Me.ComboBoxSelection22)
        Me.pEdit.Controls.Add(Me.LabelCaption37)
        Me.pEdit.Controls.Add(Me.ComboBoxSelection21)
        Me.pEdit.Controls.Add(Me.LabelCaption35)
        Me.pEdit.Controls.Add(Me.TextBoxValue20)
        Me.pEdit.Controls.Add(Me.TextBoxValue14)
        Me.pEdit.Controls.Add(Me.TextBoxValue09)
        Me.pEdit.Controls.Add(Me.TextBoxHeight)
        Me.pEdit.Controls.Add(Me.TextBoxWidth)
        Me.pEdit.Controls.Add(Me.TextBoxLength)
        Me.pEdit.Controls.Add(Me.ComboBoxSelection19)
        Me.pEdit.Controls.Add(Me.ComboBoxSelection33)
        Me.pEdit.Controls.Add(Me.LabelCaption32)
        Me.pEdit.Controls.Add(Me.LabelCaption33)
        Me.pEdit.Controls.Add(Me.TextBoxWeight)
        Me.pEdit.Controls.Add(Me.TextBoxValue13)
        Me.pEdit.Controls.Add(Me.TextBoxValue10)
        Me.pEdit.Controls.Add(Me.TextBoxValue12)
        Me.pEdit.Controls.Add(Me.TextBoxValue17)
        Me.pEdit.Controls.Add(Me.TextBoxValue18)
        Me.pEdit.Controls.Add(Me.TextBoxValue16)
        Me.pEdit.Controls.Add(Me.TextBoxValue15)
        Me.pEdit.Controls.Add(Me.TextBoxValue11)
        Me.pEdit.Controls.Add(Me.TextBoxValue08)
        Me.pEdit.Controls.Add(Me.TextBoxText03)
        Me.pEdit.Controls.Add(Me.TextBoxText02)
        Me.pEdit.Controls.Add(Me.TextBoxText00)
        Me.pEdit.Controls.Add(Me.CheckBoxOption)
        Me.pEdit.Location = New System.Drawing.Point(0, 0)
        Me.pEdit.Size = New System.Drawing.Size(837, 403)
        Me.pEdit.TabIndex = 0
        '
        'pImportExport
        '
        Me.pImportExport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pImportExport.Controls.Add(Me.ButtonImportExport3)
        Me.pImportExport.Controls.Add(Me.ButtonImportExport2)
        Me.pImportExport.Controls.Add(Me.ListViewImportExport)
        Me.pImportExport.Controls.Add(Me.ButtonImportExport1)
        Me.pImportExport.Location = New System.Drawing.Point(0, 0)
        Me.pImportExport.Size = New System.Drawing.Size(837, 403)
        '
        'pCopy
        '
        Me.pCopy.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pCopy.Controls.Add(Me.ButtonCopy2)
        Me.pCopy.Controls.Add(Me.ListViewCopy)
        Me.pCopy.Controls.Add(Me.UserpartArtikelsuche1)
        Me.pCopy.Controls.Add(Me.ButtonCopy1)
        Me.pCopy.Location = New System.Drawing.Point(0, 0)
        Me.pCopy.Size = New System.Drawing.Size(837, 400)
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(500, 439)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(611, 439)
        Me.buFrmBaseClose.Text = ""
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.BackgroundImage = CType(resources.GetObject("buFrmBaseApply.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseApply.Location = New System.Drawing.Point(722, 439)
        '
        'ListViewOverview
        '
        Me.ListViewOverview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewOverview.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.ListViewOverview.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.ListViewOverview.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ListViewOverview.Location = New System.Drawing.Point(23, 20)
        Me.ListViewOverview.Name = "ListViewOverview"
        Me.ListViewOverview.RowHeight = 16
        Me.ListViewOverview.Size = New System.Drawing.Size(789, 341)
        Me.ListViewOverview.ShowGroups = False
        Me.ListViewOverview.TabIndex = 159
        Me.ListViewOverview.UseCompatibleStateImageBehavior = False
        '
        'TextBoxText00
        '
        Me.TextBoxText00.ActualHeight = 23
        Me.TextBoxText00.AllowDrop = True
        Me.TextBoxText00.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxText00.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxText00.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxText00.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxText00.Location = New System.Drawing.Point(20, 20)
        Me.TextBoxText00.MaxLength = 30
        Me.TextBoxText00.Name = "TextBoxText00"
        Me.TextBoxText00.Obligatory = True
        Me.TextBoxText00.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxText00.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxText00.TabIndex = 0
        Me.TextBoxText00.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.TextBoxText00.Text = ""
        Me.TextBoxText00.TextDesc = ""
        Me.TextBoxText00.TextValue = ""
        Me.TextBoxText00.TextUnit = ""
        Me.TextBoxText00.WidthDesc = 200
        Me.TextBoxText00.WidthValue = 150
        '
        'ComboBoxSelection19
        '
        Me.ComboBoxSelection19.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBoxSelection19.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBoxSelection19.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSelection19.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ComboBoxSelection19.FormattingEnabled = True
        Me.ComboBoxSelection19.Location = New System.Drawing.Point(230, 280)
        Me.ComboBoxSelection19.Name = "ComboBoxSelection19"
        Me.ComboBoxSelection19.Size = New System.Drawing.Size(150, 23)
        Me.ComboBoxSelection19.TabIndex = 19
        '
        'TextBoxText02
        '
        Me.TextBoxText02.ActualHeight = 23
        Me.TextBoxText02.AllowDrop = True
        Me.TextBoxText02.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxText02.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxText02.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxText02.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxText02.Location = New System.Drawing.Point(20, 46)
        Me.TextBoxText02.MaxLength = 50
        Me.TextBoxText02.Name = "TextBoxText02"
        Me.TextBoxText02.Obligatory = True
        Me.TextBoxText02.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxText02.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxText02.TabIndex = 2
        Me.TextBoxText02.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.TextBoxText02.Text = ""
        Me.TextBoxText02.TextDesc = ""
        Me.TextBoxText02.TextValue = ""
        Me.TextBoxText02.TextUnit = ""
        Me.TextBoxText02.WidthDesc = 200
        Me.TextBoxText02.WidthValue = 150
        '
        'TextBoxText03
        '
        Me.TextBoxText03.ActualHeight = 23
        Me.TextBoxText03.AllowDrop = True
        Me.TextBoxText03.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxText03.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxText03.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxText03.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxText03.Location = New System.Drawing.Point(432, 46)
        Me.TextBoxText03.MaxLength = 50
        Me.TextBoxText03.Name = "TextBoxText03"
        Me.TextBoxText03.Obligatory = True
        Me.TextBoxText03.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxText03.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxText03.TabIndex = 3
        Me.TextBoxText03.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.TextBoxText03.Text = ""
        Me.TextBoxText03.TextDesc = ""
        Me.TextBoxText03.TextValue = ""
        Me.TextBoxText03.TextUnit = ""
        Me.TextBoxText03.WidthDesc = 200
        Me.TextBoxText03.WidthValue = 150
        '
        'TextBoxValue08
        '
        Me.TextBoxValue08.ActualHeight = 23
        Me.TextBoxValue08.AllowDrop = True
        Me.TextBoxValue08.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxValue08.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxValue08.AutoSelect = True
        Me.TextBoxValue08.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue08.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue08.Location = New System.Drawing.Point(20, 124)
        Me.TextBoxValue08.MaxLength = 8
        Me.TextBoxValue08.Name = "TextBoxValue08"
        Me.TextBoxValue08.Obligatory = True
        Me.TextBoxValue08.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxValue08.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxValue08.TabIndex = 8
        Me.TextBoxValue08.Text = Nothing
        Me.TextBoxValue08.TextDesc = ""
        Me.TextBoxValue08.TextValue = ""
        Me.TextBoxValue08.TextUnit = ""
        Me.TextBoxValue08.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.TextBoxValue08.WidthDesc = 200
        Me.TextBoxValue08.WidthValue = 150
        '
        'TextBoxValue11
        '
        Me.TextBoxValue11.ActualHeight = 23
        Me.TextBoxValue11.AllowDrop = True
        Me.TextBoxValue11.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxValue11.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxValue11.AutoSelect = True
        Me.TextBoxValue11.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue11.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue11.Location = New System.Drawing.Point(432, 150)
        Me.TextBoxValue11.MaxLength = 8
        Me.TextBoxValue11.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.TextBoxValue11.Name = "TextBoxValue11"
        Me.TextBoxValue11.Obligatory = True
        Me.TextBoxValue11.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxValue11.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxValue11.TabIndex = 11
        Me.TextBoxValue11.Text = Nothing
        Me.TextBoxValue11.TextDesc = ""
        Me.TextBoxValue11.TextValue = ""
        Me.TextBoxValue11.TextUnit = ""
        Me.TextBoxValue11.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.TextBoxValue11.WidthDesc = 200
        Me.TextBoxValue11.WidthValue = 150
        '
        'CheckBoxOption
        '
        Me.CheckBoxOption.BackColor = System.Drawing.Color.Transparent
        Me.CheckBoxOption.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CheckBoxOption.Cursor = System.Windows.Forms.Cursors.Hand
        Me.CheckBoxOption.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.CheckBoxOption.Location = New System.Drawing.Point(432, 331)
        Me.CheckBoxOption.Name = "CheckBoxOption"
        Me.CheckBoxOption.Size = New System.Drawing.Size(225, 23)
        Me.CheckBoxOption.TabIndex = 0
        Me.CheckBoxOption.Text = ""
        Me.CheckBoxOption.TextDefault = ""
        Me.CheckBoxOption.ThreeState = True
        Me.CheckBoxOption.UseVisualStyleBackColor = True
        Me.CheckBoxOption.Visible = False
        '
        'TextBoxValue15
        '
        Me.TextBoxValue15.ActualHeight = 23
        Me.TextBoxValue15.AllowDrop = True
        Me.TextBoxValue15.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxValue15.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxValue15.AutoSelect = True
        Me.TextBoxValue15.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue15.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue15.Location = New System.Drawing.Point(432, 203)
        Me.TextBoxValue15.MaxLength = 8
        Me.TextBoxValue15.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TextBoxValue15.Name = "TextBoxValue15"
        Me.TextBoxValue15.Obligatory = True
        Me.TextBoxValue15.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxValue15.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxValue15.TabIndex = 15
        Me.TextBoxValue15.Text = Nothing
        Me.TextBoxValue15.TextDesc = ""
        Me.TextBoxValue15.TextValue = ""
        Me.TextBoxValue15.TextUnit = ""
        Me.TextBoxValue15.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.TextBoxValue15.WidthDesc = 200
        Me.TextBoxValue15.WidthValue = 150
        '
        'TextBoxValue16
        '
        Me.TextBoxValue16.ActualHeight = 23
        Me.TextBoxValue16.AllowDrop = True
        Me.TextBoxValue16.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxValue16.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxValue16.AutoSelect = True
        Me.TextBoxValue16.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue16.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue16.Location = New System.Drawing.Point(20, 228)
        Me.TextBoxValue16.MaxLength = 8
        Me.TextBoxValue16.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.TextBoxValue16.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.TextBoxValue16.Name = "TextBoxValue16"
        Me.TextBoxValue16.Obligatory = True
        Me.TextBoxValue16.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxValue16.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxValue16.TabIndex = 16
        Me.TextBoxValue16.Text = Nothing
        Me.TextBoxValue16.TextDesc = ""
        Me.TextBoxValue16.TextValue = ""
        Me.TextBoxValue16.TextUnit = ""
        Me.TextBoxValue16.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen6
        Me.TextBoxValue16.AllowNegative = True
        Me.TextBoxValue16.WidthDesc = 200
        Me.TextBoxValue16.WidthValue = 150
        '
        'TextBoxValue18
        '
        Me.TextBoxValue18.ActualHeight = 23
        Me.TextBoxValue18.AllowDrop = True
        Me.TextBoxValue18.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxValue18.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxValue18.AutoSelect = True
        Me.TextBoxValue18.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue18.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue18.Location = New System.Drawing.Point(432, 254)
        Me.TextBoxValue18.MaxLength = 8
        Me.TextBoxValue18.Maximum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.TextBoxValue18.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.TextBoxValue18.Name = "TextBoxValue18"
        Me.TextBoxValue18.Obligatory = True
        Me.TextBoxValue18.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxValue18.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxValue18.TabIndex = 18
        Me.TextBoxValue18.Text = Nothing
        Me.TextBoxValue18.TextDesc = ""
        Me.TextBoxValue18.TextValue = ""
        Me.TextBoxValue18.TextUnit = ""
        Me.TextBoxValue18.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen6
        Me.TextBoxValue18.AllowNegative = True
        Me.TextBoxValue18.WidthDesc = 200
        Me.TextBoxValue18.WidthValue = 150
        '
        'ComboBoxSelection33
        '
        Me.ComboBoxSelection33.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBoxSelection33.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBoxSelection33.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSelection33.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ComboBoxSelection33.FormattingEnabled = True
        Me.ComboBoxSelection33.Location = New System.Drawing.Point(642, 331)
        Me.ComboBoxSelection33.Name = "ComboBoxSelection33"
        Me.ComboBoxSelection33.Size = New System.Drawing.Size(154, 23)
        Me.ComboBoxSelection33.TabIndex = 33
        '
        'LabelCaption32
        '
        Me.LabelCaption32.BackColor = System.Drawing.Color.Transparent
        Me.LabelCaption32.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelCaption32.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.LabelCaption32.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.LabelCaption32.Location = New System.Drawing.Point(432, 331)
        Me.LabelCaption32.Name = "LabelCaption32"
        Me.LabelCaption32.Size = New System.Drawing.Size(156, 23)
        Me.LabelCaption32.TabIndex = 32
        Me.LabelCaption32.Text = ""
        Me.LabelCaption32.TextDefault = ""
        '
        'TextBoxValue17
        '
        Me.TextBoxValue17.ActualHeight = 23
        Me.TextBoxValue17.AllowDrop = True
        Me.TextBoxValue17.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxValue17.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxValue17.AutoSelect = True
        Me.TextBoxValue17.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue17.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue17.Location = New System.Drawing.Point(20, 254)
        Me.TextBoxValue17.MaxLength = 8
        Me.TextBoxValue17.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextBoxValue17.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.TextBoxValue17.Name = "TextBoxValue17"
        Me.TextBoxValue17.Obligatory = True
        Me.TextBoxValue17.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxValue17.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxValue17.TabIndex = 17
        Me.TextBoxValue17.Text = Nothing
        Me.TextBoxValue17.TextDesc = ""
        Me.TextBoxValue17.TextValue = ""
        Me.TextBoxValue17.TextUnit = ""
        Me.TextBoxValue17.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen6
        Me.TextBoxValue17.AllowNegative = True
        Me.TextBoxValue17.WidthDesc = 200
        Me.TextBoxValue17.WidthValue = 150
        '
        'TextBoxValue12
        '
        Me.TextBoxValue12.ActualHeight = 23
        Me.TextBoxValue12.AllowDrop = True
        Me.TextBoxValue12.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxValue12.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxValue12.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue12.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue12.Location = New System.Drawing.Point(20, 176)
        Me.TextBoxValue12.MaxLength = 8
        Me.TextBoxValue12.Name = "TextBoxValue12"
        Me.TextBoxValue12.Obligatory = True
        Me.TextBoxValue12.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxValue12.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxValue12.TabIndex = 12
        Me.TextBoxValue12.Text = Nothing
        Me.TextBoxValue12.TextDesc = ""
        Me.TextBoxValue12.TextValue = ""
        Me.TextBoxValue12.TextUnit = ""
        Me.TextBoxValue12.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.TextBoxValue12.WidthDesc = 200
        Me.TextBoxValue12.WidthValue = 150
        '
        'TextBoxValue10
        '
        Me.TextBoxValue10.ActualHeight = 23
        Me.TextBoxValue10.AllowDrop = True
        Me.TextBoxValue10.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxValue10.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxValue10.AutoSelect = True
        Me.TextBoxValue10.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue10.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue10.Location = New System.Drawing.Point(20, 150)
        Me.TextBoxValue10.MaxLength = 8
        Me.TextBoxValue10.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TextBoxValue10.Name = "TextBoxValue10"
        Me.TextBoxValue10.Obligatory = True
        Me.TextBoxValue10.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxValue10.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxValue10.TabIndex = 10
        Me.TextBoxValue10.Text = Nothing
        Me.TextBoxValue10.TextDesc = ""
        Me.TextBoxValue10.TextValue = ""
        Me.TextBoxValue10.TextUnit = ""
        Me.TextBoxValue10.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.TextBoxValue10.WidthDesc = 200
        Me.TextBoxValue10.WidthValue = 150
        '
        'TextBoxValue13
        '
        Me.TextBoxValue13.ActualHeight = 23
        Me.TextBoxValue13.AllowDrop = True
        Me.TextBoxValue13.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxValue13.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxValue13.AutoSelect = True
        Me.TextBoxValue13.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue13.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue13.Location = New System.Drawing.Point(432, 176)
        Me.TextBoxValue13.MaxLength = 8
        Me.TextBoxValue13.Maximum = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TextBoxValue13.Name = "TextBoxValue13"
        Me.TextBoxValue13.Obligatory = True
        Me.TextBoxValue13.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxValue13.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxValue13.TabIndex = 13
        Me.TextBoxValue13.Text = Nothing
        Me.TextBoxValue13.TextDesc = ""
        Me.TextBoxValue13.TextValue = ""
        Me.TextBoxValue13.TextUnit = ""
        Me.TextBoxValue13.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.TextBoxValue13.WidthDesc = 200
        Me.TextBoxValue13.WidthValue = 150
        '
        'TextBoxWeight
        '
        Me.TextBoxWeight.ActualHeight = 23
        Me.TextBoxWeight.AllowDrop = True
        Me.TextBoxWeight.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxWeight.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxWeight.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxWeight.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxWeight.Location = New System.Drawing.Point(432, 98)
        Me.TextBoxWeight.MaxLength = 5
        Me.TextBoxWeight.MaximumFrom = New Decimal(New Integer() {999, 0, 0, 0})
        Me.TextBoxWeight.MaximumTo = New Decimal(New Integer() {999, 0, 0, 0})
        Me.TextBoxWeight.Name = "TextBoxWeight"
        Me.TextBoxWeight.Obligatory = True
        Me.TextBoxWeight.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxWeight.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxWeight.TabIndex = 7
        Me.TextBoxWeight.Text = Nothing
        Me.TextBoxWeight.TextDesc = ""
        Me.TextBoxWeight.Toname = ""
        Me.TextBoxWeight.TextUnit = ""
        Me.TextBoxWeight.fromValue = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Gewichte
        Me.TextBoxWeight.ValueMask = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.TextBoxWeight.WidthDesc = 200
        Me.TextBoxWeight.WidthValue = 150
        '
        'TextBoxLength
        '
        Me.TextBoxLength.ActualHeight = 23
        Me.TextBoxLength.AllowDrop = True
        Me.TextBoxLength.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxLength.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxLength.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxLength.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxLength.Location = New System.Drawing.Point(20, 72)
        Me.TextBoxLength.MaxLength = 5
        Me.TextBoxLength.MaximumFrom = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TextBoxLength.MaximumTo = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TextBoxLength.Name = "TextBoxLength"
        Me.TextBoxLength.Obligatory = True
        Me.TextBoxLength.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxLength.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxLength.TabIndex = 4
        Me.TextBoxLength.Text = Nothing
        Me.TextBoxLength.TextDesc = ""
        Me.TextBoxLength.Toname = ""
        Me.TextBoxLength.TextUnit = ""
        Me.TextBoxLength.fromValue = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.TextBoxLength.ValueMask = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.TextBoxLength.WidthDesc = 200
        Me.TextBoxLength.WidthValue = 150
        '
        'TextBoxWidth
        '
        Me.TextBoxWidth.ActualHeight = 23
        Me.TextBoxWidth.AllowDrop = True
        Me.TextBoxWidth.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxWidth.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxWidth.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxWidth.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxWidth.Location = New System.Drawing.Point(432, 72)
        Me.TextBoxWidth.MaxLength = 5
        Me.TextBoxWidth.MaximumFrom = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TextBoxWidth.MaximumTo = New Decimal(New Integer() {5000, 0, 0, 0})
        Me.TextBoxWidth.Name = "TextBoxWidth"
        Me.TextBoxWidth.Obligatory = True
        Me.TextBoxWidth.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxWidth.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxWidth.TabIndex = 5
        Me.TextBoxWidth.Text = Nothing
        Me.TextBoxWidth.TextDesc = ""
        Me.TextBoxWidth.Toname = ""
        Me.TextBoxWidth.TextUnit = ""
        Me.TextBoxWidth.fromValue = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.TextBoxWidth.ValueMask = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.TextBoxWidth.WidthDesc = 200
        Me.TextBoxWidth.WidthValue = 150
        '
        'TextBoxHeight
        '
        Me.TextBoxHeight.ActualHeight = 23
        Me.TextBoxHeight.AllowDrop = True
        Me.TextBoxHeight.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxHeight.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxHeight.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxHeight.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxHeight.Location = New System.Drawing.Point(20, 98)
        Me.TextBoxHeight.MaxLength = 5
        Me.TextBoxHeight.MaximumFrom = New Decimal(New Integer() {999, 0, 0, 0})
        Me.TextBoxHeight.MaximumTo = New Decimal(New Integer() {999, 0, 0, 0})
        Me.TextBoxHeight.Name = "TextBoxHeight"
        Me.TextBoxHeight.Obligatory = True
        Me.TextBoxHeight.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxHeight.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxHeight.TabIndex = 6
        Me.TextBoxHeight.Text = Nothing
        Me.TextBoxHeight.TextDesc = ""
        Me.TextBoxHeight.Toname = ""
        Me.TextBoxHeight.TextUnit = ""
        Me.TextBoxHeight.fromValue = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Laengeneinheiten
        Me.TextBoxHeight.ValueMask = Galnelio.Globals.Enums.Maske.ZahlMitNoetigenAberMaximal8NachStellenGetrimmt
        Me.TextBoxHeight.WidthDesc = 200
        Me.TextBoxHeight.WidthValue = 150
        '
        'TextBoxValue09
        '
        Me.TextBoxValue09.ActualHeight = 23
        Me.TextBoxValue09.AllowDrop = True
        Me.TextBoxValue09.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxValue09.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxValue09.AutoSelect = True
        Me.TextBoxValue09.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue09.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue09.Location = New System.Drawing.Point(432, 124)
        Me.TextBoxValue09.MaxLength = 10
        Me.TextBoxValue09.Name = "TextBoxValue09"
        Me.TextBoxValue09.Obligatory = True
        Me.TextBoxValue09.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxValue09.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxValue09.TabIndex = 9
        Me.TextBoxValue09.Text = Nothing
        Me.TextBoxValue09.TextDesc = ""
        Me.TextBoxValue09.TextValue = ""
        Me.TextBoxValue09.TextUnit = ""
        Me.TextBoxValue09.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.TextBoxValue09.WidthDesc = 200
        Me.TextBoxValue09.WidthValue = 150
        '
        'TextBoxValue14
        '
        Me.TextBoxValue14.ActualHeight = 23
        Me.TextBoxValue14.AllowDrop = True
        Me.TextBoxValue14.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxValue14.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxValue14.AutoSelect = True
        Me.TextBoxValue14.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue14.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue14.Location = New System.Drawing.Point(20, 202)
        Me.TextBoxValue14.MaxLength = 8
        Me.TextBoxValue14.Maximum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.TextBoxValue14.Name = "TextBoxValue14"
        Me.TextBoxValue14.Obligatory = True
        Me.TextBoxValue14.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxValue14.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxValue14.TabIndex = 14
        Me.TextBoxValue14.Text = Nothing
        Me.TextBoxValue14.TextDesc = ""
        Me.TextBoxValue14.TextValue = ""
        Me.TextBoxValue14.TextUnit = ""
        Me.TextBoxValue14.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.TextBoxValue14.WidthDesc = 200
        Me.TextBoxValue14.WidthValue = 150
        '
        'TextBoxValue20
        '
        Me.TextBoxValue20.ActualHeight = 23
        Me.TextBoxValue20.AllowDrop = True
        Me.TextBoxValue20.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxValue20.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxValue20.AutoSelect = True
        Me.TextBoxValue20.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue20.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxValue20.Location = New System.Drawing.Point(432, 280)
        Me.TextBoxValue20.MaxLength = 8
        Me.TextBoxValue20.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.TextBoxValue20.Minimum = New Decimal(New Integer() {1, 0, 0, -2147483648})
        Me.TextBoxValue20.Name = "TextBoxValue20"
        Me.TextBoxValue20.Obligatory = True
        Me.TextBoxValue20.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxValue20.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxValue20.TabIndex = 20
        Me.TextBoxValue20.Text = Nothing
        Me.TextBoxValue20.TextDesc = ""
        Me.TextBoxValue20.TextValue = ""
        Me.TextBoxValue20.TextUnit = ""
        Me.TextBoxValue20.ValueMask = Galnelio.Globals.Enums.Maske.ZahlNachStellen6
        Me.TextBoxValue20.AllowNegative = True
        Me.TextBoxValue20.WidthDesc = 200
        Me.TextBoxValue20.WidthValue = 150
        '
        'LabelCaption33
        '
        Me.LabelCaption33.BackColor = System.Drawing.Color.Transparent
        Me.LabelCaption33.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelCaption33.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.LabelCaption33.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.LabelCaption33.Location = New System.Drawing.Point(23, 280)
        Me.LabelCaption33.Name = "LabelCaption33"
        Me.LabelCaption33.Size = New System.Drawing.Size(150, 23)
        Me.LabelCaption33.TabIndex = 33
        Me.LabelCaption33.Text = ""
        Me.LabelCaption33.TextDefault = ""
        '
        'ComboBoxSelection21
        '
        Me.ComboBoxSelection21.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBoxSelection21.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBoxSelection21.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSelection21.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ComboBoxSelection21.FormattingEnabled = True
        Me.ComboBoxSelection21.Location = New System.Drawing.Point(230, 306)
        Me.ComboBoxSelection21.Name = "ComboBoxSelection21"
        Me.ComboBoxSelection21.Size = New System.Drawing.Size(150, 23)
        Me.ComboBoxSelection21.TabIndex = 21
        '
        'LabelCaption35
        '
        Me.LabelCaption35.BackColor = System.Drawing.Color.Transparent
        Me.LabelCaption35.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelCaption35.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.LabelCaption35.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.LabelCaption35.Location = New System.Drawing.Point(23, 306)
        Me.LabelCaption35.Name = "LabelCaption35"
        Me.LabelCaption35.Size = New System.Drawing.Size(150, 23)
        Me.LabelCaption35.TabIndex = 35
        Me.LabelCaption35.Text = ""
        Me.LabelCaption35.TextDefault = ""
        '
        'ComboBoxSelection22
        '
        Me.ComboBoxSelection22.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBoxSelection22.BackColor = System.Drawing.SystemColors.Window
        Me.ComboBoxSelection22.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSelection22.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ComboBoxSelection22.FormattingEnabled = True
        Me.ComboBoxSelection22.Location = New System.Drawing.Point(642, 306)
        Me.ComboBoxSelection22.Name = "ComboBoxSelection22"
        Me.ComboBoxSelection22.Size = New System.Drawing.Size(154, 23)
        Me.ComboBoxSelection22.TabIndex = 22
        '
        'LabelCaption37
        '
        Me.LabelCaption37.BackColor = System.Drawing.Color.Transparent
        Me.LabelCaption37.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelCaption37.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.LabelCaption37.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.LabelCaption37.Location = New System.Drawing.Point(432, 306)
        Me.LabelCaption37.Name = "LabelCaption37"
        Me.LabelCaption37.Size = New System.Drawing.Size(150, 23)
        Me.LabelCaption37.TabIndex = 37
        Me.LabelCaption37.Text = ""
        Me.LabelCaption37.TextDefault = ""
        '
        'ButtonOverview1
        '
        Me.ButtonOverview1.AllowDrop = True
        Me.ButtonOverview1.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonOverview1.BackgroundImage = CType(resources.GetObject("ButtonOverview1.BackgroundImage"), System.Drawing.Image)
        Me.ButtonOverview1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonOverview1.Enabled = False
        Me.ButtonOverview1.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonOverview1.Location = New System.Drawing.Point(21, 368)
        Me.ButtonOverview1.Name = "ButtonOverview1"
        Me.ButtonOverview1.PictureDisabled = Nothing
        Me.ButtonOverview1.PictureHover = Nothing
        Me.ButtonOverview1.PicturePressed = Nothing
        Me.ButtonOverview1.Size = New System.Drawing.Size(105, 23)
        Me.ButtonOverview1.TabIndex = 160
        Me.ButtonOverview1.Text = ""
        '
        'ButtonOverview2
        '
        Me.ButtonOverview2.AllowDrop = True
        Me.ButtonOverview2.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonOverview2.BackgroundImage = CType(resources.GetObject("ButtonOverview2.BackgroundImage"), System.Drawing.Image)
        Me.ButtonOverview2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonOverview2.Enabled = False
        Me.ButtonOverview2.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonOverview2.Location = New System.Drawing.Point(132, 368)
        Me.ButtonOverview2.Name = "ButtonOverview2"
        Me.ButtonOverview2.PictureDisabled = Nothing
        Me.ButtonOverview2.PictureHover = Nothing
        Me.ButtonOverview2.PicturePressed = Nothing
        Me.ButtonOverview2.Size = New System.Drawing.Size(105, 23)
        Me.ButtonOverview2.TabIndex = 161
        Me.ButtonOverview2.Text = ""
        '
        'ButtonEdit1
        '
        Me.ButtonEdit1.AllowDrop = True
        Me.ButtonEdit1.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonEdit1.BackgroundImage = CType(resources.GetObject("ButtonEdit1.BackgroundImage"), System.Drawing.Image)
        Me.ButtonEdit1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonEdit1.Enabled = False
        Me.ButtonEdit1.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonEdit1.Location = New System.Drawing.Point(21, 368)
        Me.ButtonEdit1.Name = "ButtonEdit1"
        Me.ButtonEdit1.PictureDisabled = Nothing
        Me.ButtonEdit1.PictureHover = Nothing
        Me.ButtonEdit1.PicturePressed = Nothing
        Me.ButtonEdit1.Size = New System.Drawing.Size(105, 23)
        Me.ButtonEdit1.TabIndex = 23
        Me.ButtonEdit1.Text = ""
        '
        'ButtonOverview3
        '
        Me.ButtonOverview3.AllowDrop = True
        Me.ButtonOverview3.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonOverview3.BackgroundImage = CType(resources.GetObject("ButtonOverview3.BackgroundImage"), System.Drawing.Image)
        Me.ButtonOverview3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonOverview3.Enabled = False
        Me.ButtonOverview3.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonOverview3.Location = New System.Drawing.Point(243, 368)
        Me.ButtonOverview3.Name = "ButtonOverview3"
        Me.ButtonOverview3.PictureDisabled = Nothing
        Me.ButtonOverview3.PictureHover = Nothing
        Me.ButtonOverview3.PicturePressed = Nothing
        Me.ButtonOverview3.Size = New System.Drawing.Size(105, 23)
        Me.ButtonOverview3.TabIndex = 162
        Me.ButtonOverview3.Text = ""
        '
        'ButtonImportExport1
        '
        Me.ButtonImportExport1.AllowDrop = True
        Me.ButtonImportExport1.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonImportExport1.BackgroundImage = CType(resources.GetObject("ButtonImportExport1.BackgroundImage"), System.Drawing.Image)
        Me.ButtonImportExport1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonImportExport1.Enabled = False
        Me.ButtonImportExport1.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonImportExport1.Location = New System.Drawing.Point(21, 368)
        Me.ButtonImportExport1.Name = "ButtonImportExport1"
        Me.ButtonImportExport1.PictureDisabled = Nothing
        Me.ButtonImportExport1.PictureHover = Nothing
        Me.ButtonImportExport1.PicturePressed = Nothing
        Me.ButtonImportExport1.Size = New System.Drawing.Size(105, 23)
        Me.ButtonImportExport1.TabIndex = 163
        Me.ButtonImportExport1.Text = ""
        Me.ButtonImportExport1.Visible = False
        '
        'ButtonImportExport2
        '
        Me.ButtonImportExport2.AllowDrop = True
        Me.ButtonImportExport2.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonImportExport2.BackgroundImage = CType(resources.GetObject("ButtonImportExport2.BackgroundImage"), System.Drawing.Image)
        Me.ButtonImportExport2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonImportExport2.Enabled = False
        Me.ButtonImportExport2.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonImportExport2.Location = New System.Drawing.Point(132, 368)
        Me.ButtonImportExport2.Name = "ButtonImportExport2"
        Me.ButtonImportExport2.PictureDisabled = Nothing
        Me.ButtonImportExport2.PictureHover = Nothing
        Me.ButtonImportExport2.PicturePressed = Nothing
        Me.ButtonImportExport2.Size = New System.Drawing.Size(105, 23)
        Me.ButtonImportExport2.TabIndex = 164
        Me.ButtonImportExport2.Text = ""
        Me.ButtonImportExport2.Visible = False
        '
        'ListViewImportExport
        '
        Me.ListViewImportExport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewImportExport.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.ListViewImportExport.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.ListViewImportExport.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ListViewImportExport.Location = New System.Drawing.Point(23, 20)
        Me.ListViewImportExport.Name = "ListViewImportExport"
        Me.ListViewImportExport.RowHeight = 16
        Me.ListViewImportExport.Size = New System.Drawing.Size(789, 341)
        Me.ListViewImportExport.ShowGroups = False
        Me.ListViewImportExport.TabIndex = 160
        Me.ListViewImportExport.UseCompatibleStateImageBehavior = False
        '
        'ButtonCopy1
        '
        Me.ButtonCopy1.AllowDrop = True
        Me.ButtonCopy1.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonCopy1.BackgroundImage = CType(resources.GetObject("ButtonCopy1.BackgroundImage"), System.Drawing.Image)
        Me.ButtonCopy1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonCopy1.Enabled = False
        Me.ButtonCopy1.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonCopy1.Location = New System.Drawing.Point(21, 368)
        Me.ButtonCopy1.Name = "ButtonCopy1"
        Me.ButtonCopy1.PictureDisabled = Nothing
        Me.ButtonCopy1.PictureHover = Nothing
        Me.ButtonCopy1.PicturePressed = Nothing
        Me.ButtonCopy1.Size = New System.Drawing.Size(105, 23)
        Me.ButtonCopy1.TabIndex = 165
        Me.ButtonCopy1.Text = ""
        Me.ButtonCopy1.Visible = False
        '
        'ListViewCopy
        '
        Me.ListViewCopy.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ListViewCopy.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.ListViewCopy.BackColor = System.Drawing.Color.FromArgb(255, 255, 255)
        Me.ListViewCopy.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ListViewCopy.Location = New System.Drawing.Point(23, 20)
        Me.ListViewCopy.Name = "ListViewCopy"
        Me.ListViewCopy.RowHeight = 16
        Me.ListViewCopy.Size = New System.Drawing.Size(789, 341)
        Me.ListViewCopy.ShowGroups = False
        Me.ListViewCopy.TabIndex = 166
        Me.ListViewCopy.UseCompatibleStateImageBehavior = False
        '
        'ButtonImportExport3
        '
        Me.ButtonImportExport3.AllowDrop = True
        Me.ButtonImportExport3.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonImportExport3.BackgroundImage = CType(resources.GetObject("ButtonImportExport3.BackgroundImage"), System.Drawing.Image)
        Me.ButtonImportExport3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonImportExport3.Enabled = False
        Me.ButtonImportExport3.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonImportExport3.Location = New System.Drawing.Point(707, 368)
        Me.ButtonImportExport3.Name = "ButtonImportExport3"
        Me.ButtonImportExport3.PictureDisabled = Nothing
        Me.ButtonImportExport3.PictureHover = Nothing
        Me.ButtonImportExport3.PicturePressed = Nothing
        Me.ButtonImportExport3.Size = New System.Drawing.Size(105, 23)
        Me.ButtonImportExport3.TabIndex = 165
        Me.ButtonImportExport3.Text = ""
        '
        'ButtonOverview4
        '
        Me.ButtonOverview4.AllowDrop = True
        Me.ButtonOverview4.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonOverview4.BackgroundImage = CType(resources.GetObject("ButtonOverview4.BackgroundImage"), System.Drawing.Image)
        Me.ButtonOverview4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonOverview4.Enabled = False
        Me.ButtonOverview4.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonOverview4.Location = New System.Drawing.Point(707, 368)
        Me.ButtonOverview4.Name = "ButtonOverview4"
        Me.ButtonOverview4.PictureDisabled = Nothing
        Me.ButtonOverview4.PictureHover = Nothing
        Me.ButtonOverview4.PicturePressed = Nothing
        Me.ButtonOverview4.Size = New System.Drawing.Size(105, 23)
        Me.ButtonOverview4.TabIndex = 166
        Me.ButtonOverview4.Text = ""
        '
        'ButtonEdit5
        '
        Me.ButtonEdit5.AllowDrop = True
        Me.ButtonEdit5.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonEdit5.BackgroundImage = CType(resources.GetObject("ButtonEdit5.BackgroundImage"), System.Drawing.Image)
        Me.ButtonEdit5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonEdit5.Enabled = False
        Me.ButtonEdit5.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonEdit5.Location = New System.Drawing.Point(707, 368)
        Me.ButtonEdit5.Name = "ButtonEdit5"
        Me.ButtonEdit5.PictureDisabled = Nothing
        Me.ButtonEdit5.PictureHover = Nothing
        Me.ButtonEdit5.PicturePressed = Nothing
        Me.ButtonEdit5.Size = New System.Drawing.Size(105, 23)
        Me.ButtonEdit5.TabIndex = 26
        Me.ButtonEdit5.Text = ""
        '
        'ButtonEdit2
        '
        Me.ButtonEdit2.AllowDrop = True
        Me.ButtonEdit2.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonEdit2.BackgroundImage = CType(resources.GetObject("ButtonEdit2.BackgroundImage"), System.Drawing.Image)
        Me.ButtonEdit2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonEdit2.Enabled = False
        Me.ButtonEdit2.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonEdit2.Location = New System.Drawing.Point(132, 368)
        Me.ButtonEdit2.Name = "ButtonEdit2"
        Me.ButtonEdit2.PictureDisabled = Nothing
        Me.ButtonEdit2.PictureHover = Nothing
        Me.ButtonEdit2.PicturePressed = Nothing
        Me.ButtonEdit2.Size = New System.Drawing.Size(105, 23)
        Me.ButtonEdit2.TabIndex = 24
        Me.ButtonEdit2.Text = ""
        '
        'ButtonEdit3
        '
        Me.ButtonEdit3.AllowDrop = True
        Me.ButtonEdit3.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonEdit3.BackgroundImage = CType(resources.GetObject("ButtonEdit3.BackgroundImage"), System.Drawing.Image)
        Me.ButtonEdit3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonEdit3.Enabled = False
        Me.ButtonEdit3.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonEdit3.Location = New System.Drawing.Point(243, 368)
        Me.ButtonEdit3.Name = "ButtonEdit3"
        Me.ButtonEdit3.PictureDisabled = Nothing
        Me.ButtonEdit3.PictureHover = Nothing
        Me.ButtonEdit3.PicturePressed = Nothing
        Me.ButtonEdit3.Size = New System.Drawing.Size(105, 23)
        Me.ButtonEdit3.TabIndex = 25
        Me.ButtonEdit3.Text = ""
        '
        'ButtonCopy2
        '
        Me.ButtonCopy2.AllowDrop = True
        Me.ButtonCopy2.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonCopy2.BackgroundImage = CType(resources.GetObject("ButtonCopy2.BackgroundImage"), System.Drawing.Image)
        Me.ButtonCopy2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonCopy2.Enabled = False
        Me.ButtonCopy2.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonCopy2.Location = New System.Drawing.Point(707, 368)
        Me.ButtonCopy2.Name = "ButtonCopy2"
        Me.ButtonCopy2.PictureDisabled = Nothing
        Me.ButtonCopy2.PictureHover = Nothing
        Me.ButtonCopy2.PicturePressed = Nothing
        Me.ButtonCopy2.Size = New System.Drawing.Size(105, 23)
        Me.ButtonCopy2.TabIndex = 166
        Me.ButtonCopy2.Text = ""
        '
        'LabelInfo
        '
        Me.LabelInfo.AutoSize = True
        Me.LabelInfo.BackColor = System.Drawing.Color.Transparent
        Me.LabelInfo.Font = New System.Drawing.Font("", 9.0!)
        Me.LabelInfo.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.LabelInfo.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.LabelInfo.Location = New System.Drawing.Point(18, 338)
        Me.LabelInfo.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(313, 15)
        Me.LabelInfo.TabIndex = 160
        Me.LabelInfo.Text = ""
        Me.LabelInfo.TextDefault = ""
        '
        'TextBoxText01
        '
        Me.TextBoxText01.ActualHeight = 23
        Me.TextBoxText01.AllowDrop = True
        Me.TextBoxText01.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.None
        Me.TextBoxText01.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.None
        Me.TextBoxText01.ColorDesc = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxText01.ColorValue = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.TextBoxText01.Location = New System.Drawing.Point(432, 17)
        Me.TextBoxText01.LocationOffset = New System.Drawing.Point(0, 0)
        Me.TextBoxText01.Name = "TextBoxText01"
        Me.TextBoxText01.Obligatory = True
        Me.TextBoxText01.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxText01.Size = New System.Drawing.Size(410, 23)
        Me.TextBoxText01.TabIndex = 1
        Me.TextBoxText01.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.TextBoxText01.Text = ""
        Me.TextBoxText01.TextDesc = ""
        Me.TextBoxText01.TextValue = ""
        Me.TextBoxText01.TextUnit = ""
        Me.TextBoxText01.WidthDesc = 200
        Me.TextBoxText01.WidthValue = 150
        '
        'UserpartArtikelsuche1
        '
        Me.UserpartArtikelsuche1.AllowDrop = True
        Me.UserpartArtikelsuche1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.UserpartArtikelsuche1.ShowBorder = False
        Me.UserpartArtikelsuche1.Location = New System.Drawing.Point(135, 368)
        Me.UserpartArtikelsuche1.Name = "UserpartArtikelsuche1"
        Me.UserpartArtikelsuche1.Size = New System.Drawing.Size(330, 28)
        Me.UserpartArtikelsuche1.TabIndex = 167
        Me.UserpartArtikelsuche1.Text = Nothing
        Me.UserpartArtikelsuche1.Visible = False
        '
        'ButtonEdit4
        '
        Me.ButtonEdit4.AllowDrop = True
        Me.ButtonEdit4.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.ButtonEdit4.BackgroundImage = CType(resources.GetObject("ButtonEdit4.BackgroundImage"), System.Drawing.Image)
        Me.ButtonEdit4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ButtonEdit4.Enabled = False
        Me.ButtonEdit4.ForeColor = System.Drawing.Color.FromArgb(110, 111, 110)
        Me.ButtonEdit4.Location = New System.Drawing.Point(596, 368)
        Me.ButtonEdit4.Name = "ButtonEdit4"
        Me.ButtonEdit4.PictureDisabled = Nothing
        Me.ButtonEdit4.PictureHover = Nothing
        Me.ButtonEdit4.PicturePressed = Nothing
        Me.ButtonEdit4.Size = New System.Drawing.Size(105, 23)
        Me.ButtonEdit4.TabIndex = 162
        Me.ButtonEdit4.Text = ""
        '
        'FrmPVModule
        '
        Me.ClientSize = New System.Drawing.Size(837, 472)
        Me.Name = "FrmPVModule"
        Me.DoubleBuffered = True
        Me.KeyPreview = True
        Me.panDummyTop.ResumeLayout(False)
        Me.pOverview.ResumeLayout(False)
        Me.pEdit.ResumeLayout(False)
        Me.pEdit.PerformLayout()
        Me.pImportExport.ResumeLayout(False)
        Me.pCopy.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ListViewOverview As Galnelio.Controls.ListView
    Friend WithEvents TextBoxText00 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents ComboBoxSelection19 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents TextBoxText02 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxText03 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxValue08 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxValue11 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents CheckBoxOption As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents TextBoxValue15 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxValue16 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxValue18 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents ComboBoxSelection33 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents LabelCaption32 As Galnelio.Controls.LabelLanguage
    Friend WithEvents TextBoxValue17 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxValue12 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxValue10 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxValue13 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxWeight As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents TextBoxLength As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents TextBoxWidth As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents TextBoxHeight As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents TextBoxValue09 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxValue14 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxValue20 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents LabelCaption33 As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBoxSelection21 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents LabelCaption35 As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboBoxSelection22 As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents LabelCaption37 As Galnelio.Controls.LabelLanguage
    Friend WithEvents ButtonOverview1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonOverview2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonEdit1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonOverview3 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonImportExport1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonImportExport2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ListViewImportExport As Galnelio.Controls.ListView
    Friend WithEvents ButtonCopy1 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ListViewCopy As Galnelio.Controls.ListView
    Friend WithEvents ButtonImportExport3 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonOverview4 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonEdit5 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonEdit2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonEdit3 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents ButtonCopy2 As Galnelio.Controls.ButtonLanguage
    Friend WithEvents LabelInfo As Galnelio.Controls.LabelLanguage
    Friend WithEvents TextBoxText01 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents UserpartArtikelsuche1 As UserpartArtikelsuche
    Friend WithEvents ButtonEdit4 As Galnelio.Controls.ButtonLanguage

End Class
