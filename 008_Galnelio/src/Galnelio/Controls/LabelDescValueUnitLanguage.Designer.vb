Namespace Galnelio.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class LabelDescValueUnitLanguage
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents labDesc As Galnelio.Controls.LabelLanguage
    Friend WithEvents labValue As Galnelio.Controls.LabelMaskedLanguage
    Friend WithEvents labUnit As Label

    'Required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.labDesc = New Galnelio.Controls.LabelLanguage()
        Me.labValue = New Galnelio.Controls.LabelMaskedLanguage()
        Me.labUnit = New Label()
        Me.SuspendLayout()
        '
        'labDesc
        '
        Me.labDesc.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labDesc.Location = New System.Drawing.Point(0, 0)
        Me.labDesc.Name = "labDesc"
        Me.labDesc.Size = New System.Drawing.Size(100, 23)
        Me.labDesc.TabIndex = 0
        Me.labDesc.TextKey = Nothing
        '
        'labValue
        '
        Me.labValue.DecimalSeperatorAllowed = True
        Me.labValue.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labValue.TextKey = Nothing
        Me.labValue.Location = New System.Drawing.Point(100, 0)
        Me.labValue.Name = "labValue"
        Me.labValue.Size = New System.Drawing.Size(100, 23)
        Me.labValue.TabIndex = 1
        Me.labValue.Text = "1"
        Me.labValue.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labValue.Value = New Decimal(New Integer() {0, 0, 0, 0})
        '
        'labUnit
        '
        Me.labUnit.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.labUnit.Location = New System.Drawing.Point(200, 0)
        Me.labUnit.Name = "labUnit"
        Me.labUnit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labUnit.Size = New System.Drawing.Size(50, 23)
        Me.labUnit.TabIndex = 2
        Me.labUnit.Text = "kW"
        Me.labUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelDescValueUnitLanguage
        '
        Me.Controls.Add(Me.labUnit)
        Me.Controls.Add(Me.labValue)
        Me.Controls.Add(Me.labDesc)
        Me.Name = "LabelDescValueUnitLanguage"
        Me.Size = New System.Drawing.Size(250, 23)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
