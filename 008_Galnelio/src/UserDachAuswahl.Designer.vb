<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserDachAuswahl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserDachAuswahl))
        Me.tlpDachauswahl = New Galnelio.Controls.GroupBoxLanguage()
        Me.flpDachauswahl = New System.Windows.Forms.FlowLayoutPanel()
        Me.panDachAnlegen = New System.Windows.Forms.Panel()
        Me.btnDachAnlegen = New Galnelio.Controls.ButtonLanguage()
        Me.tbDachname = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tlpDachauswahl.SuspendLayout()
        Me.SuspendLayout()
        '
        'panDachAnlegen
        '
        Me.panDachAnlegen.AutoSize = True
        Me.panDachAnlegen.Location = New System.Drawing.Point(3, 307)
        Me.panDachAnlegen.Controls.Add(Me.btnDachAnlegen)
        Me.panDachAnlegen.Controls.Add(Me.tbDachname)
        Me.panDachAnlegen.Name = "panDachAnlegen"
        Me.panDachAnlegen.Size = New System.Drawing.Size(362, 25)
        Me.panDachAnlegen.TabIndex = 93
        Me.panDachAnlegen.Text = "dach anlegen"
        Me.flpDachauswahl.AutoScroll = True
        '
        'tlpDachauswahl
        '
        Me.tlpDachauswahl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpDachauswahl.Controls.Add(Me.flpDachauswahl)
        Me.tlpDachauswahl.Location = New System.Drawing.Point(0, 0)
        Me.tlpDachauswahl.Name = "tlpDachauswahl"
        Me.tlpDachauswahl.Size = New System.Drawing.Size(605, 365)
        Me.tlpDachauswahl.TabIndex = 4
        '
        'flpDachauswahl
        '
        Me.flpDachauswahl.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.flpDachauswahl.AutoScroll = True
        Me.flpDachauswahl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.flpDachauswahl.Controls.Add(Me.panDachAnlegen)
        Me.flpDachauswahl.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpDachauswahl.Location = New System.Drawing.Point(3, 3)
        Me.flpDachauswahl.Name = "flpDachauswahl"
        Me.flpDachauswahl.AutoSize = True
        Me.flpDachauswahl.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpDachauswahl.TabIndex = 2
        Me.flpDachauswahl.WrapContents = False
        '
        'btnDachAnlegen
        '
        Me.btnDachAnlegen.AllowDrop = True
        Me.btnDachAnlegen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDachAnlegen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnDachAnlegen.BackgroundImage = CType(resources.GetObject("btnDachAnlegen.BackgroundImage"), System.Drawing.Image)
        Me.btnDachAnlegen.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDachAnlegen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnDachAnlegen.Location = New System.Drawing.Point(232, 0)
        Me.btnDachAnlegen.Name = "btnDachAnlegen"
        Me.btnDachAnlegen.Size = New System.Drawing.Size(130, 20)
        Me.btnDachAnlegen.TabIndex = 3
        Me.btnDachAnlegen.TextKey = "..."
        '
        'tbDachname
        '
        Me.tbDachname.AllgemeineHoehe = 23
        Me.tbDachname.AllowDrop = True
        Me.tbDachname.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tbDachname.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.tbDachname.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.tbDachname.AutoSize = True
        Me.tbDachname.Location = New System.Drawing.Point(3, 5)
        Me.tbDachname.Name = "tbDachname"
        Me.tbDachname.NotEmpty = False
        Me.tbDachname.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbDachname.Size = New System.Drawing.Size(223, 25)
        Me.tbDachname.TabIndex = 4
        Me.tbDachname.ValueMaske = Galnelio.Globals.Enums.Maske.Text
        Me.tbDachname.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbDachname.TextKey = Nothing
        Me.tbDachname.TextKeyDescription = "dachname"
        Me.tbDachname.TextKeyValue = ""
        Me.tbDachname.TextUnit = ""
        Me.tbDachname.WidthDescription = 60
        Me.tbDachname.WidthUnit = 0
        Me.tbDachname.WidthValue = 150
        '
        'UserDachAuswahl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpDachauswahl)
        Me.Name = "UserDachAuswahl"
        Me.Size = New System.Drawing.Size(605, 365)
        Me.TextKey = "dachauswahl"
        Me.tlpDachauswahl.ResumeLayout(False)
        Me.tlpDachauswahl.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpDachauswahl As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents flpDachauswahl As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents panDachAnlegen As System.Windows.Forms.Panel
    Friend WithEvents btnDachAnlegen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tbDachname As Galnelio.Controls.TextBoxDescValueUnitLanguage

End Class
