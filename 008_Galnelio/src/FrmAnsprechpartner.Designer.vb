Partial Class FrmAnsprechpartner
    Inherits FrmDatabase

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAnsprechpartner))
        Me.lsvAnsprechpartner = New Galnelio.Controls.ListView
        Me.lsvCopy = New Galnelio.Controls.ListView
        Me.txtFahrtkosten = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.txtAnsprechpartner = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.txtFahrtkostenCredit = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.txtFAX = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.txtTelefon = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.BtnAnsprechpartnerDel = New Galnelio.Controls.ButtonLanguage
        Me.BtnEditSave = New Galnelio.Controls.ButtonLanguage
        Me.BtnEditUndo = New Galnelio.Controls.ButtonLanguage
        Me.BtnCancel = New Galnelio.Controls.ButtonLanguage
        Me.BtnEditCancel = New Galnelio.Controls.ButtonLanguage
        Me.BtnExport = New Galnelio.Controls.ButtonLanguage
        Me.lsvImportExport = New Galnelio.Controls.ListView
        Me.BtnImport = New Galnelio.Controls.ButtonLanguage
        Me.BtnAnsprechpartnerEdit = New Galnelio.Controls.ButtonLanguage
        Me.BtnAnsprechpartnerNeu = New Galnelio.Controls.ButtonLanguage
        Me.BtnOk = New Galnelio.Controls.ButtonLanguage
        Me.userRegisterkarten.SuspendLayout()
        Me.pOverview.SuspendLayout()
        Me.pEdit.SuspendLayout()
        Me.pImportExport.SuspendLayout()
        Me.SuspendLayout()
        '
        'panDummyTop
        '
        Me.panDummyTop.BackgroundImage = CType(resources.GetObject("panDummyTop.BackgroundImage"), System.Drawing.Image)
        Me.panDummyTop.Size = New System.Drawing.Size(674, 313)
        '
        'userRegisterkarten
        '
        Me.userRegisterkarten.Size = New System.Drawing.Size(674, 37)
        '
        'pOverview
        '
        Me.pOverview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pOverview.Controls.Add(Me.BtnOk)
        Me.pOverview.Controls.Add(Me.BtnCancel)
        Me.pOverview.Controls.Add(Me.BtnAnsprechpartnerDel)
        Me.pOverview.Controls.Add(Me.BtnAnsprechpartnerEdit)
        Me.pOverview.Controls.Add(Me.BtnAnsprechpartnerNeu)
        Me.pOverview.Controls.Add(Me.lsvAnsprechpartner)
        Me.pOverview.Location = New System.Drawing.Point(0, 0)
        Me.pOverview.Size = New System.Drawing.Size(672, 313)
        '
        'pEdit
        '
        Me.pEdit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pEdit.Controls.Add(Me.BtnEditSave)
        Me.pEdit.Controls.Add(Me.BtnEditUndo)
        Me.pEdit.Controls.Add(Me.BtnEditCancel)
        Me.pEdit.Controls.Add(Me.txtFahrtkosten)
        Me.pEdit.Controls.Add(Me.txtAnsprechpartner)
        Me.pEdit.Controls.Add(Me.txtFahrtkostenCredit)
        Me.pEdit.Controls.Add(Me.txtFAX)
        Me.pEdit.Controls.Add(Me.txtTelefon)
        Me.pEdit.Location = New System.Drawing.Point(0, 0)
        Me.pEdit.Size = New System.Drawing.Size(672, 313)
        '
        'pImportExport
        '
        Me.pImportExport.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pImportExport.Controls.Add(Me.lsvImportExport)
        Me.pImportExport.Controls.Add(Me.BtnImport)
        Me.pImportExport.Controls.Add(Me.BtnExport)
        Me.pImportExport.Location = New System.Drawing.Point(0, 0)
        Me.pImportExport.Size = New System.Drawing.Size(672, 313)
        '
        'pCopy
        '
        Me.pCopy.Location = New System.Drawing.Point(0, 0)
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(444, 350)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(557, 352)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(316, 350)
        '
        'lsvAnsprechpartner
        '
        Me.lsvAnsprechpartner.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.lsvAnsprechpartner.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.lsvAnsprechpartner.Location = New System.Drawing.Point(20, 20)
        Me.lsvAnsprechpartner.Name = "lsvAnsprechpartner"
        Me.lsvAnsprechpartner.RowHeight = 16
        Me.lsvAnsprechpartner.Size = New System.Drawing.Size(630, 247)
        Me.lsvAnsprechpartner.TabIndex = 0
        Me.lsvAnsprechpartner.UseCompatibleStateImageBehavior = False
        '
        'lsvCopy
        '
        Me.lsvCopy.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.lsvCopy.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.lsvCopy.Location = New System.Drawing.Point(20, 20)
        Me.lsvCopy.Name = "lsvCopy"
        Me.lsvCopy.RowHeight = 16
        Me.lsvCopy.Size = New System.Drawing.Size(630, 188)
        Me.lsvCopy.TabIndex = 0
        Me.lsvCopy.UseCompatibleStateImageBehavior = False
        '
        'txtFahrtkosten
        '
        Me.txtFahrtkosten.Length = 0
        Me.txtFahrtkosten.LineHeight = 23
        Me.txtFahrtkosten.AutoSize = True
        Me.txtFahrtkosten.Location = New System.Drawing.Point(20, 43)
        Me.txtFahrtkosten.MaxLength = 30
        Me.txtFahrtkosten.Name = "txtFahrtkosten"
        Me.txtFahrtkosten.PasswordCharacter = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFahrtkosten.Size = New System.Drawing.Size(627, 23)
        Me.txtFahrtkosten.TabIndex = 1
        Me.txtFahrtkosten.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtFahrtkosten.Maske = Galnelio.Globals.Enums.Maske.Text
        Me.txtFahrtkosten.Text = Nothing
        Me.txtFahrtkosten.Description = ""
        Me.txtFahrtkosten.Unit = ""
        Me.txtFahrtkosten.Value = ""
        Me.txtFahrtkosten.DescriptionWidth = 177
        Me.txtFahrtkosten.UnitWidth = 0
        Me.txtFahrtkosten.ValueWidth = 450
        '
        'txtAnsprechpartner
        '
        Me.txtAnsprechpartner.Length = 0
        Me.txtAnsprechpartner.LineHeight = 23
        Me.txtAnsprechpartner.AutoSize = True
        Me.txtAnsprechpartner.Location = New System.Drawing.Point(20, 14)
        Me.txtAnsprechpartner.MaxLength = 30
        Me.txtAnsprechpartner.Name = "txtAnsprechpartner"
        Me.txtAnsprechpartner.PasswordCharacter = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtAnsprechpartner.Size = New System.Drawing.Size(627, 23)
        Me.txtAnsprechpartner.TabIndex = 0
        Me.txtAnsprechpartner.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtAnsprechpartner.Text = Nothing
        Me.txtAnsprechpartner.Maske = Galnelio.Globals.Enums.Maske.Text
        Me.txtAnsprechpartner.Description = ""
        Me.txtAnsprechpartner.Unit = ""
        Me.txtAnsprechpartner.Value = ""
        Me.txtAnsprechpartner.DescriptionWidth = 177
        Me.txtAnsprechpartner.UnitWidth = 0
        Me.txtAnsprechpartner.ValueWidth = 450
        '
        'txtFahrtkostenCredit
        '
        Me.txtFahrtkostenCredit.Length = 0
        Me.txtFahrtkostenCredit.LineHeight = 23
        Me.txtFahrtkostenCredit.AutoSize = True
        Me.txtFahrtkostenCredit.Location = New System.Drawing.Point(20, 72)
        Me.txtFahrtkostenCredit.MaxLength = 30
        Me.txtFahrtkostenCredit.Name = "txtFahrtkostenCredit"
        Me.txtFahrtkostenCredit.PasswordCharacter = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFahrtkostenCredit.Size = New System.Drawing.Size(627, 23)
        Me.txtFahrtkostenCredit.TabIndex = 2
        Me.txtFahrtkostenCredit.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtFahrtkostenCredit.Text = Nothing
        Me.txtFahrtkostenCredit.Description = ""
        Me.txtFahrtkostenCredit.Unit = ""
        Me.txtFahrtkostenCredit.Value = ""
        Me.txtFahrtkostenCredit.DescriptionWidth = 177
        Me.txtFahrtkostenCredit.UnitWidth = 0
        Me.txtFahrtkostenCredit.ValueWidth = 450
        '
        'txtFAX
        '
        Me.txtFAX.Length = 0
        Me.txtFAX.LineHeight = 23
        Me.txtFAX.AutoSize = True
        Me.txtFAX.Location = New System.Drawing.Point(20, 101)
        Me.txtFAX.MaxLength = 30
        Me.txtFAX.Name = "txtFAX"
        Me.txtFAX.PasswordCharacter = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtFAX.Size = New System.Drawing.Size(627, 23)
        Me.txtFAX.TabIndex = 3
        Me.txtFAX.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtFAX.Text = Nothing
        Me.txtFAX.Description = ""
        Me.txtFAX.Unit = ""
        Me.txtFAX.Value = ""
        Me.txtFAX.DescriptionWidth = 177
        Me.txtFAX.UnitWidth = 0
        Me.txtFAX.ValueWidth = 450
        '
        'txtTelefon
        '
        Me.txtTelefon.Length = 0
        Me.txtTelefon.LineHeight = 23
        Me.txtTelefon.AutoSize = True
        Me.txtTelefon.Location = New System.Drawing.Point(20, 130)
        Me.txtTelefon.MaxLength = 75
        Me.txtTelefon.Name = "txtTelefon"
        Me.txtTelefon.PasswordCharacter = Global.Microsoft.VisualBasic.ChrW(0)
        Me.txtTelefon.Size = New System.Drawing.Size(627, 23)
        Me.txtTelefon.TabIndex = 4
        Me.txtTelefon.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.txtTelefon.Text = Nothing
        Me.txtTelefon.Description = ""
        Me.txtTelefon.Unit = ""
        Me.txtTelefon.Value = ""
        Me.txtTelefon.DescriptionWidth = 177
        Me.txtTelefon.UnitWidth = 0
        Me.txtTelefon.ValueWidth = 450
        '
        'BtnAnsprechpartnerDel
        '
        Me.BtnAnsprechpartnerDel.AutoSize = True
        Me.BtnAnsprechpartnerDel.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.BtnAnsprechpartnerDel.BackgroundImage = CType(resources.GetObject("BtnAnsprechpartnerDel.BackgroundImage"), System.Drawing.Image)
        Me.BtnAnsprechpartnerDel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAnsprechpartnerDel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BtnAnsprechpartnerDel.Location = New System.Drawing.Point(242, 280)
        Me.BtnAnsprechpartnerDel.Name = "BtnAnsprechpartnerDel"
        Me.BtnAnsprechpartnerDel.Size = New System.Drawing.Size(105, 23)
        Me.BtnAnsprechpartnerDel.TabIndex = 0
        Me.BtnAnsprechpartnerDel.Text = ""
        Me.BtnAnsprechpartnerDel.ToolTipText = Nothing
        '
        'BtnEditSave
        '
        Me.BtnEditSave.AutoSize = True
        Me.BtnEditSave.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.BtnEditSave.BackgroundImage = CType(resources.GetObject("BtnEditSave.BackgroundImage"), System.Drawing.Image)
        Me.BtnEditSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnEditSave.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BtnEditSave.Location = New System.Drawing.Point(20, 280)
        Me.BtnEditSave.Name = "BtnEditSave"
        Me.BtnEditSave.Size = New System.Drawing.Size(105, 23)
        Me.BtnEditSave.TabIndex = 5
        Me.BtnEditSave.Text = ""
        Me.BtnEditSave.ToolTipText = Nothing
        '
        'BtnEditUndo
        '
        Me.BtnEditUndo.AutoSize = True
        Me.BtnEditUndo.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.BtnEditUndo.BackgroundImage = CType(resources.GetObject("BtnEditUndo.BackgroundImage"), System.Drawing.Image)
        Me.BtnEditUndo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnEditUndo.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BtnEditUndo.Location = New System.Drawing.Point(131, 280)
        Me.BtnEditUndo.Name = "BtnEditUndo"
        Me.BtnEditUndo.Size = New System.Drawing.Size(105, 23)
        Me.BtnEditUndo.TabIndex = 14
        Me.BtnEditUndo.Text = ""
        Me.BtnEditUndo.ToolTipText = Nothing
        '
        'BtnCancel
        '
        Me.BtnCancel.AutoSize = True
        Me.BtnCancel.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.BtnCancel.BackgroundImage = CType(resources.GetObject("BtnCancel.BackgroundImage"), System.Drawing.Image)
        Me.BtnCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnCancel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BtnCancel.Location = New System.Drawing.Point(545, 280)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(105, 23)
        Me.BtnCancel.TabIndex = 168
        Me.BtnCancel.Text = ""
        Me.BtnCancel.ToolTipText = Nothing
        '
        'BtnEditCancel
        '
        Me.BtnEditCancel.AutoSize = True
        Me.BtnEditCancel.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.BtnEditCancel.BackgroundImage = CType(resources.GetObject("BtnEditCancel.BackgroundImage"), System.Drawing.Image)
        Me.BtnEditCancel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnEditCancel.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BtnEditCancel.Location = New System.Drawing.Point(545, 280)
        Me.BtnEditCancel.Name = "BtnEditCancel"
        Me.BtnEditCancel.Size = New System.Drawing.Size(105, 23)
        Me.BtnEditCancel.TabIndex = 170
        Me.BtnEditCancel.Text = ""
        Me.BtnEditCancel.ToolTipText = Nothing
        '
        'BtnExport
        '
        Me.BtnExport.AutoSize = True
        Me.BtnExport.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.BtnExport.BackgroundImage = CType(resources.GetObject("BtnExport.BackgroundImage"), System.Drawing.Image)
        Me.BtnExport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnExport.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BtnExport.Location = New System.Drawing.Point(131, 280)
        Me.BtnExport.Name = "BtnExport"
        Me.BtnExport.Size = New System.Drawing.Size(105, 23)
        Me.BtnExport.TabIndex = 167
        Me.BtnExport.Text = ""
        Me.BtnExport.ToolTipText = Nothing
        Me.BtnExport.UseVisualStyleBackColor = False
        '
        'BtnImport
        '
        Me.BtnImport.AutoSize = True
        Me.BtnImport.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.BtnImport.BackgroundImage = CType(resources.GetObject("BtnImport.BackgroundImage"), System.Drawing.Image)
        Me.BtnImport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnImport.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BtnImport.Location = New System.Drawing.Point(20, 280)
        Me.BtnImport.Name = "BtnImport"
        Me.BtnImport.Size = New System.Drawing.Size(105, 23)
        Me.BtnImport.TabIndex = 166
        Me.BtnImport.Text = ""
        Me.BtnImport.ToolTipText = Nothing
        Me.BtnImport.UseVisualStyleBackColor = False
        '
        'lsvImportExport
        '
        Me.lsvImportExport.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.lsvImportExport.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.lsvImportExport.Location = New System.Drawing.Point(20, 20)
        Me.lsvImportExport.Name = "lsvImportExport"
        Me.lsvImportExport.RowHeight = 16
        Me.lsvImportExport.Size = New System.Drawing.Size(630, 247)
        Me.lsvImportExport.TabIndex = 169
        Me.lsvImportExport.UseCompatibleStateImageBehavior = False
        '
        'BtnAnsprechpartnerEdit
        '
        Me.BtnAnsprechpartnerEdit.AutoSize = True
        Me.BtnAnsprechpartnerEdit.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.BtnAnsprechpartnerEdit.BackgroundImage = CType(resources.GetObject("BtnAnsprechpartnerEdit.BackgroundImage"), System.Drawing.Image)
        Me.BtnAnsprechpartnerEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAnsprechpartnerEdit.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BtnAnsprechpartnerEdit.Location = New System.Drawing.Point(131, 280)
        Me.BtnAnsprechpartnerEdit.Name = "BtnAnsprechpartnerEdit"
        Me.BtnAnsprechpartnerEdit.Size = New System.Drawing.Size(105, 23)
        Me.BtnAnsprechpartnerEdit.TabIndex = 168
        Me.BtnAnsprechpartnerEdit.Text = ""
        Me.BtnAnsprechpartnerEdit.ToolTipText = Nothing
        '
        'BtnAnsprechpartnerNeu
        '
        Me.BtnAnsprechpartnerNeu.AutoSize = True
        Me.BtnAnsprechpartnerNeu.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.BtnAnsprechpartnerNeu.BackgroundImage = CType(resources.GetObject("BtnAnsprechpartnerNeu.BackgroundImage"), System.Drawing.Image)
        Me.BtnAnsprechpartnerNeu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnAnsprechpartnerNeu.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BtnAnsprechpartnerNeu.Location = New System.Drawing.Point(20, 280)
        Me.BtnAnsprechpartnerNeu.Name = "BtnAnsprechpartnerNeu"
        Me.BtnAnsprechpartnerNeu.Size = New System.Drawing.Size(105, 23)
        Me.BtnAnsprechpartnerNeu.TabIndex = 167
        Me.BtnAnsprechpartnerNeu.Text = ""
        Me.BtnAnsprechpartnerNeu.ToolTipText = Nothing
        '
        'BtnOk
        '
        Me.BtnOk.AutoSize = True
        Me.BtnOk.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.BtnOk.BackgroundImage = CType(resources.GetObject("BtnOk.BackgroundImage"), System.Drawing.Image)
        Me.BtnOk.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.BtnOk.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.BtnOk.Location = New System.Drawing.Point(353, 280)
        Me.BtnOk.Name = "BtnOk"
        Me.BtnOk.Size = New System.Drawing.Size(105, 23)
        Me.BtnOk.TabIndex = 171
        Me.BtnOk.Text = ""
        Me.BtnOk.ToolTipText = Nothing
        '
        'FrmAnsprechpartner
        '
        Me.ClientSize = New System.Drawing.Size(672, 385)
        Me.Name = "FrmAnsprechpartner"
        Me.userRegisterkarten.ResumeLayout(False)
        Me.pOverview.ResumeLayout(False)
        Me.pEdit.ResumeLayout(False)
        Me.pImportExport.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lsvAnsprechpartner As Galnelio.Controls.ListView
    Friend WithEvents lsvCopy As Galnelio.Controls.ListView
    Friend WithEvents txtFahrtkosten As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAnsprechpartner As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFahrtkostenCredit As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFAX As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtTelefon As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents BtnAnsprechpartnerDel As Galnelio.Controls.ButtonLanguage
    Friend WithEvents BtnEditSave As Galnelio.Controls.ButtonLanguage
    Friend WithEvents BtnEditUndo As Galnelio.Controls.ButtonLanguage
    Friend WithEvents BtnCancel As Galnelio.Controls.ButtonLanguage
    Friend WithEvents BtnEditCancel As Galnelio.Controls.ButtonLanguage
    Friend WithEvents BtnExport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lsvImportExport As Galnelio.Controls.ListView
    Friend WithEvents BtnImport As Galnelio.Controls.ButtonLanguage
    Friend WithEvents BtnAnsprechpartnerEdit As Galnelio.Controls.ButtonLanguage
    Friend WithEvents BtnAnsprechpartnerNeu As Galnelio.Controls.ButtonLanguage
    Friend WithEvents BtnOk As Galnelio.Controls.ButtonLanguage
End Class
