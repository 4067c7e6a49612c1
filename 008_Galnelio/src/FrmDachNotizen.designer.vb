<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDachNotizen
    Inherits FrmBase

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDachNotizen))
        Me.tbDachnotiz = New Galnelio.Controls.TextBox()
        Me.labUeberschriftFreitext = New Galnelio.Controls.LabelLanguage()
        Me.labDachauswahl = New Galnelio.Controls.LabelLanguage()
        Me.comboDachauswahl = New Galnelio.Controls.ComboBoxLanguage()
        Me.buNotizUebernehmen = New Galnelio.Controls.ButtonLanguage()
        Me.SuspendLayout()
        '
        'buNotizUebernehmen
        '
        Me.buNotizUebernehmen.AllowDrop = True
        Me.buNotizUebernehmen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.buNotizUebernehmen.BackColor = System.Drawing.Color.Transparent
        Me.buNotizUebernehmen.BackgroundImage = CType(resources.GetObject("buNotizUebernehmen.BackgroundImage"), System.Drawing.Image)
        Me.buNotizUebernehmen.Cursor = System.Windows.Forms.Cursors.Default
        Me.buNotizUebernehmen.Location = New System.Drawing.Point(3, 210)
        Me.buNotizUebernehmen.Name = "buNotizUebernehmen"
        Me.buNotizUebernehmen.Size = New System.Drawing.Size(175, 21)
        Me.buNotizUebernehmen.TabIndex = 2
        Me.buNotizUebernehmen.Text = "Übernehmen"
        Me.buNotizUebernehmen.TextKey = "html_section_transfer"
        '
        'labDachauswahl
        '
        Me.labDachauswahl.BackColor = System.Drawing.Color.Transparent
        Me.labDachauswahl.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labDachauswahl.Location = New System.Drawing.Point(3, 33)
        Me.labDachauswahl.Name = "labDachauswahl"
        Me.labDachauswahl.Size = New System.Drawing.Size(327, 23)
        Me.labDachauswahl.TabIndex = 23
        Me.labDachauswahl.Text = "label2"
        Me.labDachauswahl.TextKey = "roof:"
        '
        'comboDachauswahl
        '
        Me.comboDachauswahl.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboDachauswahl.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboDachauswahl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDachauswahl.FormattingEnabled = True
        Me.comboDachauswahl.Location = New System.Drawing.Point(150, 35)
        Me.comboDachauswahl.Name = "comboDachauswahl"
        Me.comboDachauswahl.Size = New System.Drawing.Size(150, 23)
        Me.comboDachauswahl.Sorted = True
        Me.comboDachauswahl.TabIndex = 22
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(478, 232)
        Me.buFrmBaseOk.TabIndex = 1
        Me.buFrmBaseOk.TextKey = "ok"
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(589, 232)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.BackgroundImage = CType(resources.GetObject("buFrmBaseApply.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseApply.Location = New System.Drawing.Point(589, 232)
        '
        'tbDachnotiz
        '
        Me.tbDachnotiz.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbDachnotiz.AcceptsReturn = True
        Me.tbDachnotiz.AcceptsTab = True
        Me.tbDachnotiz.Location = New System.Drawing.Point(3, 82)
        Me.tbDachnotiz.Multiline = True
        Me.tbDachnotiz.Name = "tbDachnotiz"
        Me.tbDachnotiz.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tbDachnotiz.Size = New System.Drawing.Size(668, 125)
        Me.tbDachnotiz.TabIndex = 2
        Me.tbDachnotiz.WordWrap = True
        Me.tbDachnotiz.MaxLength = 300
        '
        'labUeberschriftFreitext
        '
        Me.labUeberschriftFreitext.AutoSize = True
        Me.labUeberschriftFreitext.Location = New System.Drawing.Point(3, 65)
        Me.labUeberschriftFreitext.Name = "labUeberschriftFreitext"
        Me.labUeberschriftFreitext.Size = New System.Drawing.Size(77, 15)
        Me.labUeberschriftFreitext.TabIndex = 0
        Me.labUeberschriftFreitext.Text = "Notiz"
        Me.labUeberschriftFreitext.TextKey = "html_section_note"
        '
        'FrmDachNotizen
        '
        Me.Controls.Add(Me.labDachauswahl)
        Me.Controls.Add(Me.comboDachauswahl)
        Me.Controls.Add(Me.labUeberschriftFreitext)
        Me.Controls.Add(Me.tbDachnotiz)
        Me.Controls.Add(Me.buNotizUebernehmen)
        Me.AcceptButton = Me.buFrmBaseClose
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(704, 250)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.MinimumSize = New System.Drawing.Size(700, 250)
        Me.Name = "FrmAusdruckErweiterung"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tbDachnotiz As Galnelio.Controls.TextBox
    Friend WithEvents labUeberschriftFreitext As Galnelio.Controls.LabelLanguage
    Friend WithEvents labDachauswahl As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDachauswahl As Galnelio.Controls.ComboBoxLanguage
    Protected WithEvents buNotizUebernehmen As Galnelio.Controls.ButtonLanguage
End Class
