Namespace Galnelio.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GroupBoxLanguage
    Inherits PanelWithPictureBox

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.header = New System.Windows.Forms.PictureBox()
        Me.footer = New System.Windows.Forms.PictureBox()
        CType(Me.header, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.footer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'header
        '
        Me.header.BackColor = System.Drawing.Color.Transparent
        Me.header.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.header.Location = New System.Drawing.Point(0, 0)
        Me.header.Name = "header"
        Me.header.Size = New System.Drawing.Size(400, 20)
        Me.header.TabIndex = 0
        Me.header.TabStop = False
        '
        'footer
        '
        Me.footer.BackColor = System.Drawing.Color.Black
        Me.footer.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.footer.Location = New System.Drawing.Point(0, 199)
        Me.footer.Name = "footer"
        Me.footer.Size = New System.Drawing.Size(580, 1)
        Me.footer.TabIndex = 1
        Me.footer.TabStop = False
        '
        'GroupBoxLanguage
        '
        Me.Controls.Add(Me.footer)
        Me.Controls.Add(Me.header)
        Me.Size = New System.Drawing.Size(580, 200)
        CType(Me.header, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.footer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents header As System.Windows.Forms.PictureBox
    Friend WithEvents footer As System.Windows.Forms.PictureBox
End Class
End Namespace
