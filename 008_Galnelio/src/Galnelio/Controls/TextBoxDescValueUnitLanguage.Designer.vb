Namespace Galnelio.Controls

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
    Partial Class TextBoxDescValueUnitLanguage
        Inherits System.Windows.Forms.UserControl

        Private Sub InitializeComponent()
            Me.labDesc = New LabelLanguage
            Me.labUnit = New Label
            Me.txtValue = New TextBoxMaskedLanguage
            Me.SuspendLayout()
            '
            'labDesc
            '
            Me.labDesc.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
            Me.labDesc.Location = New System.Drawing.Point(0, 0)
            Me.labDesc.Name = "labDesc"
            Me.labDesc.Size = New System.Drawing.Size(100, 21)
            Me.labDesc.TabIndex = 0
            Me.labDesc.TextKey = Nothing
            '
            'labUnit
            '
            Me.labUnit.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
            Me.labUnit.Location = New System.Drawing.Point(200, 0)
            Me.labUnit.Name = "labUnit"
            Me.labUnit.Size = New System.Drawing.Size(50, 21)
            Me.labUnit.TabIndex = 2
            Me.labUnit.Text = "kW"
            Me.labUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
            '
            'txtValue
            '
            Me.txtValue.Location = New System.Drawing.Point(100, 0)
            Me.txtValue.Name = "txtValue"
            Me.txtValue.Size = New System.Drawing.Size(100, 21)
            Me.txtValue.TabIndex = 1
            Me.txtValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            Me.txtValue.TextKey = ""
            Me.txtValue.Value = New Decimal(New Integer() {0, 0, 0, 0})
            '
            'TextboxDescValueUnit
            '
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
            Me.Controls.Add(Me.labUnit)
            Me.Controls.Add(Me.txtValue)
            Me.Controls.Add(Me.labDesc)
            Me.Name = "TextboxDescValueUnit"
            Me.txtValue.Font = Me.Font
            Me.labDesc.Font = Me.Font
            Me.labUnit.Font = Me.Font
            Me.Size = New System.Drawing.Size(264, 24)
            Me.ResumeLayout(False)

        End Sub

        Public WithEvents labDesc As LabelLanguage
        Public WithEvents txtValue As TextBoxMaskedLanguage
        Protected WithEvents labUnit As Label

    End Class

End Namespace
