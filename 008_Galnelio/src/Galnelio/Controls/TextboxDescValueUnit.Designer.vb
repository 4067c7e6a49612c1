Namespace Galnelio.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextboxDescValueUnit
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents labDesc As Galnelio.Controls.LabelLanguage
    Friend WithEvents txtValue As TextBox
    Friend WithEvents labUnit As Label

    Private Sub InitializeComponent()
		Me.labDesc = New Galnelio.Controls.LabelLanguage()
		Me.txtValue = New TextBox()
		Me.labUnit = New Label()
		Me.SuspendLayout()
		'
		'labDesc
		'
		Me.labDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.labDesc.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
		Me.labDesc.Location = New System.Drawing.Point(0, 0)
		Me.labDesc.Name = "labDesc"
		Me.labDesc.Size = New System.Drawing.Size(100, 23)
		Me.labDesc.TabIndex = 0
		Me.labDesc.Text = ""
		Me.labDesc.TextKey = ""
		'
		'txtValue
		'
		Me.txtValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.txtValue.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
		Me.txtValue.Location = New System.Drawing.Point(100, 1)
		Me.txtValue.Name = "txtValue"
		Me.txtValue.Size = New System.Drawing.Size(100, 23)
		Me.txtValue.TabIndex = 1
		Me.txtValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
		'
		'labUnit
		'
		Me.labUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.labUnit.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
		Me.labUnit.Location = New System.Drawing.Point(200, 0)
		Me.labUnit.Name = "labUnit"
		Me.labUnit.Size = New System.Drawing.Size(50, 23)
		Me.labUnit.TabIndex = 2
		Me.labUnit.Text = "kW"
		Me.labUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'TextboxDescValueUnit
		'
		Me.Controls.Add(Me.labUnit)
		Me.Controls.Add(Me.txtValue)
		Me.Controls.Add(Me.labDesc)
		Me.Name = "TextboxDescValueUnit"
		Me.Size = New System.Drawing.Size(264, 23)
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

	End Class
End Namespace
