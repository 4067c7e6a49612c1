Namespace Galnelio.Controls.Quicktip
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserControl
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
        Me.labTitle = New Galnelio.Controls.LabelLanguage()
        Me.pic = New System.Windows.Forms.PictureBox()
        CType(Me.pic, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'labTitle
        '
        Me.labTitle.AutoSize = True
        Me.labTitle.BackColor = System.Drawing.Color.Transparent
        Me.labTitle.Location = New System.Drawing.Point(1, 4)
        Me.labTitle.Name = "labTitle"
        Me.labTitle.Size = New System.Drawing.Size(46, 13)
        Me.labTitle.TabIndex = 3
        Me.labTitle.Text = ""
        Me.labTitle.TextKey = ""
        '
        'pic
        '
        Me.pic.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pic.Location = New System.Drawing.Point(12, 20)
        Me.pic.Name = "pic"
        Me.pic.Size = New System.Drawing.Size(165, 165)
        Me.pic.TabIndex = 4
        Me.pic.TabStop = False
        '
        'Quicktip
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.pic)
        Me.Controls.Add(Me.labTitle)
        Me.Name = "Quicktip"
        Me.Size = New System.Drawing.Size(178, 185)
        CType(Me.pic, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labTitle As Galnelio.Controls.LabelLanguage
    Friend WithEvents pic As System.Windows.Forms.PictureBox

End Class
End Namespace
