<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserDachAuswahlelement
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserDachAuswahlelement))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pbRoof = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.txtName = New Galnelio.Controls.TextBoxMaskedLanguage()
        Me.lblName = New Galnelio.Controls.LabelLanguage()
        Me.lblNeigung = New Galnelio.Controls.LabelLanguage()
        Me.lblAusrichtung = New Galnelio.Controls.LabelLanguage()
        Me.lblModul = New Galnelio.Controls.LabelLanguage()
        Me.btnCopy = New Galnelio.Controls.PictureBoxLanguage()
        Me.lblModulanzahl = New Galnelio.Controls.LabelLanguage()
        Me.lblModulanzahlValue = New Galnelio.Controls.LabelMaskedLanguage()
        Me.lblModulValue = New Galnelio.Controls.LabelMaskedLanguage()
        Me.lblAusrichtungValue = New Galnelio.Controls.LabelMaskedLanguage()
        Me.lblNeigungValue = New Galnelio.Controls.LabelMaskedLanguage()
        Me.btnEdit = New Galnelio.Controls.PictureBoxLanguage(Me.components)
        Me.btnDelete = New Galnelio.Controls.PictureBoxLanguage(Me.components)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.pbRoof, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.btnEdit, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnDelete, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.pbRoof)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(654, 150)
        Me.SplitContainer1.SplitterDistance = 181
        Me.SplitContainer1.TabIndex = 0
        '
        'pbRoof
        '
        Me.pbRoof.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.pbRoof.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbRoof.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbRoof.Location = New System.Drawing.Point(0, 0)
        Me.pbRoof.Name = "pbRoof"
        Me.pbRoof.Size = New System.Drawing.Size(181, 150)
        Me.pbRoof.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbRoof.TabIndex = 0
        Me.pbRoof.TabStop = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.lblName, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtName, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnEdit, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblNeigung, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblNeigungValue, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCopy, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblAusrichtung, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblAusrichtungValue, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDelete, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblModul, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblModulValue, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.lblModulanzahl, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblModulanzahlValue, 1, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(469, 150)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtName.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.txtName.Location = New System.Drawing.Point(125, 3)
        Me.txtName.Margin = New System.Windows.Forms.Padding(3, 3, 25, 3)
        Me.txtName.MaxValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(259, 20)
        Me.txtName.TabIndex = 0
        Me.txtName.TextKey = ""
        Me.txtName.Value = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtName.ZeroIsAllowed = True
        '
        'lblName
        '
        Me.lblName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblName.AutoSize = True
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Location = New System.Drawing.Point(3, 6)
        Me.lblName.Margin = New System.Windows.Forms.Padding(3, 0, 25, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(94, 13)
        Me.lblName.TabIndex = 1
        Me.lblName.Text = "Name"
        Me.lblName.TextKey = "#22"
        '
        'lblNeigung
        '
        Me.lblNeigung.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNeigung.AutoSize = True
        Me.lblNeigung.BackColor = System.Drawing.Color.Transparent
        Me.lblNeigung.Location = New System.Drawing.Point(3, 32)
        Me.lblNeigung.Margin = New System.Windows.Forms.Padding(3, 0, 25, 0)
        Me.lblNeigung.Name = "lblNeigung"
        Me.lblNeigung.Size = New System.Drawing.Size(94, 13)
        Me.lblNeigung.TabIndex = 2
        Me.lblNeigung.Text = "Neigung"
        Me.lblNeigung.TextKey = "#1543"
        '
        'lblAusrichtung
        '
        Me.lblAusrichtung.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAusrichtung.AutoSize = True
        Me.lblAusrichtung.BackColor = System.Drawing.Color.Transparent
        Me.lblAusrichtung.Location = New System.Drawing.Point(3, 58)
        Me.lblAusrichtung.Margin = New System.Windows.Forms.Padding(3, 0, 25, 0)
        Me.lblAusrichtung.Name = "lblAusrichtung"
        Me.lblAusrichtung.Size = New System.Drawing.Size(94, 13)
        Me.lblAusrichtung.TabIndex = 6
        Me.lblAusrichtung.Text = "Ausrichtung"
        Me.lblAusrichtung.TextKey = "#60952"
        '
        'lblModul
        '
        Me.lblModul.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblModul.AutoSize = True
        Me.lblModul.BackColor = System.Drawing.Color.Transparent
        Me.lblModul.Location = New System.Drawing.Point(3, 84)
        Me.lblModul.Margin = New System.Windows.Forms.Padding(3, 0, 25, 0)
        Me.lblModul.Name = "lblModul"
        Me.lblModul.Size = New System.Drawing.Size(94, 13)
        Me.lblModul.TabIndex = 8
        Me.lblModul.Text = "Modul"
        Me.lblModul.TextKey = "#1116"
        '
        'btnCopy
        '
        Me.btnCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnCopy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.Location = New System.Drawing.Point(442, 24)
        Me.btnCopy.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(26, 26)
        Me.btnCopy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnCopy.TabIndex = 13
        Me.btnCopy.TabStop = False
        Me.btnCopy.TextKey = ""
        Me.btnCopy.ToolTipTextNummer = Nothing
        '
        'lblModulanzahl
        '
        Me.lblModulanzahl.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblModulanzahl.AutoSize = True
        Me.lblModulanzahl.BackColor = System.Drawing.Color.Transparent
        Me.lblModulanzahl.Location = New System.Drawing.Point(3, 110)
        Me.lblModulanzahl.Margin = New System.Windows.Forms.Padding(3, 0, 25, 0)
        Me.lblModulanzahl.Name = "lblModulanzahl"
        Me.lblModulanzahl.Size = New System.Drawing.Size(94, 13)
        Me.lblModulanzahl.TabIndex = 11
        Me.lblModulanzahl.Text = "Modulanzahl"
        Me.lblModulanzahl.TextKey = "#1554"
        '
        'lblModulanzahlValue
        '
        Me.lblModulanzahlValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblModulanzahlValue.BackColor = System.Drawing.Color.Transparent
        Me.lblModulanzahlValue.TextKey = Nothing
        Me.lblModulanzahlValue.Location = New System.Drawing.Point(125, 107)
        Me.lblModulanzahlValue.Margin = New System.Windows.Forms.Padding(3, 3, 25, 3)
        Me.lblModulanzahlValue.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.lblModulanzahlValue.Name = "lblModulanzahlValue"
        Me.lblModulanzahlValue.Size = New System.Drawing.Size(259, 20)
        Me.lblModulanzahlValue.TabIndex = 16
        Me.lblModulanzahlValue.Text = "LabelMasked1"
        Me.lblModulanzahlValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblModulanzahlValue.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'lblModulValue
        '
        Me.lblModulValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblModulValue.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblModulValue, 2)
        Me.lblModulValue.TextKey = Nothing
        Me.lblModulValue.Location = New System.Drawing.Point(125, 81)
        Me.lblModulValue.Margin = New System.Windows.Forms.Padding(3)
        Me.lblModulValue.Name = "lblModulValue"
        Me.lblModulValue.Size = New System.Drawing.Size(341, 25)
        Me.lblModulValue.TabIndex = 17
        Me.lblModulValue.Text = "LabelMasked1"
        Me.lblModulValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblModulValue.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'lblAusrichtungValue
        '
        Me.lblAusrichtungValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAusrichtungValue.BackColor = System.Drawing.Color.Transparent
        Me.lblAusrichtungValue.TextKey = Nothing
        Me.lblAusrichtungValue.Location = New System.Drawing.Point(125, 55)
        Me.lblAusrichtungValue.Margin = New System.Windows.Forms.Padding(3, 3, 25, 3)
        Me.lblAusrichtungValue.Name = "lblAusrichtungValue"
        Me.lblAusrichtungValue.Size = New System.Drawing.Size(259, 20)
        Me.lblAusrichtungValue.TabIndex = 18
        Me.lblAusrichtungValue.Text = "LabelMasked1"
        Me.lblAusrichtungValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblAusrichtungValue.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'lblNeigungValue
        '
        Me.lblNeigungValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNeigungValue.BackColor = System.Drawing.Color.Transparent
        Me.lblNeigungValue.TextKey = Nothing
        Me.lblNeigungValue.Location = New System.Drawing.Point(125, 29)
        Me.lblNeigungValue.Margin = New System.Windows.Forms.Padding(3, 3, 25, 3)
        Me.lblNeigungValue.Name = "lblNeigungValue"
        Me.lblNeigungValue.Size = New System.Drawing.Size(259, 20)
        Me.lblNeigungValue.TabIndex = 19
        Me.lblNeigungValue.Text = "LabelMasked1"
        Me.lblNeigungValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblNeigungValue.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        Me.btnEdit.Location = New System.Drawing.Point(442, 0)
        Me.btnEdit.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(26, 26)
        Me.btnEdit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnEdit.TabIndex = 22
        Me.btnEdit.TabStop = False
        Me.btnEdit.TextKey = ""
        Me.btnEdit.ToolTipTextNummer = Nothing
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.Location = New System.Drawing.Point(442, 48)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(26, 26)
        Me.btnDelete.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.btnDelete.TabIndex = 23
        Me.btnDelete.TabStop = False
        Me.btnDelete.TextKey = ""
        Me.btnDelete.ToolTipTextNummer = Nothing
        '
        'UserDachAuswahlelement
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "UserDachAuswahlelement"
        Me.Size = New System.Drawing.Size(654, 150)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.pbRoof, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.btnEdit, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnDelete, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtName As Galnelio.Controls.TextBoxMaskedLanguage
    Friend WithEvents lblModulanzahl As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblName As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblNeigung As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAusrichtung As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblModul As Galnelio.Controls.LabelLanguage
    Friend WithEvents pbRoof As System.Windows.Forms.PictureBox
    Friend WithEvents btnCopy As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents lblModulanzahlValue As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents lblModulValue As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents lblAusrichtungValue As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents lblNeigungValue As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents btnEdit As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents btnDelete As Galnelio.Controls.PictureBoxLanguage

End Class
