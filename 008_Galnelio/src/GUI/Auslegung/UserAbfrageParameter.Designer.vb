Namespace GUI.Auslegung
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserAbfrageParameter
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpAbfrageParameter = New Galnelio.Controls.GroupBoxLanguage
        Me.chkUeberspannungsschutz = New Galnelio.Controls.CheckBoxLanguage
        Me.chkBlitzschutz = New Galnelio.Controls.CheckBoxLanguage
        Me.labMontagort = New Galnelio.Controls.LabelLanguage
        Me.comboMontagort = New Galnelio.Controls.ComboBox
        Me.grpAbfrageParameter.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpAbfrageParameter
        '
        Me.grpAbfrageParameter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpAbfrageParameter.Controls.Add(Me.comboMontagort)
        Me.grpAbfrageParameter.Controls.Add(Me.labMontagort)
        Me.grpAbfrageParameter.Controls.Add(Me.chkBlitzschutz)
        Me.grpAbfrageParameter.Controls.Add(Me.chkUeberspannungsschutz)
        Me.grpAbfrageParameter.Location = New System.Drawing.Point(0, 0)
        Me.grpAbfrageParameter.Name = "grpAbfrageParameter"
        Me.grpAbfrageParameter.Size = New System.Drawing.Size(704, 333)
        Me.grpAbfrageParameter.TabIndex = 2
        Me.grpAbfrageParameter.Text = ""
        Me.grpAbfrageParameter.TextKey = "AuslegungsParameter"
        '
        'chkUeberspannungsschutz
        '
        Me.chkUeberspannungsschutz.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.chkUeberspannungsschutz.Location = New System.Drawing.Point(386, 64)
        Me.chkUeberspannungsschutz.Name = "chkUeberspannungsschutz"
        Me.chkUeberspannungsschutz.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkUeberspannungsschutz.Size = New System.Drawing.Size(250, 23)
        Me.chkUeberspannungsschutz.TabIndex = 4
        Me.chkUeberspannungsschutz.Text = "chkUeberspannungsschutz"
        Me.chkUeberspannungsschutz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkUeberspannungsschutz.TextKey = "UeberspannungsSchutzAls"
        Me.chkUeberspannungsschutz.UseVisualStyleBackColor = True
        '
        'chkBlitzschutz
        '
        Me.chkBlitzschutz.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.chkBlitzschutz.Location = New System.Drawing.Point(386, 38)
        Me.chkBlitzschutz.Name = "chkBlitzschutz"
        Me.chkBlitzschutz.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.chkBlitzschutz.Size = New System.Drawing.Size(250, 23)
        Me.chkBlitzschutz.TabIndex = 3
        Me.chkBlitzschutz.Text = "chkBlitzschutz"
        Me.chkBlitzschutz.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkBlitzschutz.TextKey = "Blitzschutzzonen"
        Me.chkBlitzschutz.UseVisualStyleBackColor = True
        '
        'labMontagort
        '
        Me.labMontagort.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.labMontagort.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labMontagort.Location = New System.Drawing.Point(27, 38)
        Me.labMontagort.Name = "labMontagort"
        Me.labMontagort.Size = New System.Drawing.Size(124, 23)
        Me.labMontagort.TabIndex = 1
        Me.labMontagort.Text = "labMontagort"
        Me.labMontagort.TextKey = "Montageort"
        '
        'comboMontagort
        '
        Me.comboMontagort.Backcolor = System.Drawing.Color.FromArgb(CType(CType(203, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.comboMontagort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboMontagort.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.comboMontagort.FormattingEnabled = True
        Me.comboMontagort.Location = New System.Drawing.Point(157, 38)
        Me.comboMontagort.Name = "comboMontagort"
        Me.comboMontagort.Size = New System.Drawing.Size(200, 23)
        Me.comboMontagort.TabIndex = 2
        '
        'UserAbfrageParameter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpAbfrageParameter)
        Me.Name = "UserAbfrageParameter"
        Me.Size = New System.Drawing.Size(704, 415)
        Me.grpAbfrageParameter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpAbfrageParameter As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents comboMontagort As Galnelio.Controls.ComboBox
    Friend WithEvents labMontagort As Galnelio.Controls.LabelLanguage
    Friend WithEvents chkBlitzschutz As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkUeberspannungsschutz As Galnelio.Controls.CheckBoxLanguage

End Class
End Namespace
