Namespace Galnelio.Controls.Navigation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserQuickNav
    Inherits UserControl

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
        Me.panBannerShow = New Panel()
        Me.SuspendLayout()
        '
        'panBannerShow
        '
        Me.panBannerShow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panBannerShow.BackColor = System.Drawing.Color.Transparent
        Me.panBannerShow.BackColor = System.Drawing.Color.Transparent
        Me.panBannerShow.Location = New System.Drawing.Point(87, 37)
        Me.panBannerShow.Name = "panBannerShow"
        Me.panBannerShow.Size = New System.Drawing.Size(13, 13)
        Me.panBannerShow.TabIndex = 1
        '
        'UserQuickNav
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.panBannerShow)
        Me.Name = "UserQuickNav"
        Me.Size = New System.Drawing.Size(186, 87)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents panBannerShow As Panel

End Class
End Namespace
