<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmLaenderFreigabe
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.UserLaenderfreigabe = New UserLaenderfreigabe()
        Me.SuspendLayout()
        '
        'UserLaenderfreigabe
        '
        Me.UserLaenderfreigabe.AllowDrop = True
        Me.UserLaenderfreigabe.BackColor = Me.Backcolor
        Me.UserLaenderfreigabe.Font = New System.Drawing.Font(OENSTA_Schrift, 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(3, Byte))
        Me.UserLaenderfreigabe.Location = New System.Drawing.Point(12, 35)
        Me.UserLaenderfreigabe.MinimumSize = New System.Drawing.Size(486, 381)
        Me.UserLaenderfreigabe.Name = "UserLaenderfreigabe"
        Me.UserLaenderfreigabe.Size = New System.Drawing.Size(486, 381)
        Me.UserLaenderfreigabe.TabIndex = 1
        Me.UserLaenderfreigabe.TabStop = False
        Me.UserLaenderfreigabe.TextKey = ""
        '
        'FrmLaenderFreigabe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(510, 452)
        Me.Controls.Add(Me.UserLaenderfreigabe)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximumSize = New System.Drawing.Size(526, 520)
        Me.MinimumSize = New System.Drawing.Size(526, 490)
        Me.Name = "FrmLaenderFreigabe"
        Me.ShowUebernehmenButton = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Controls.SetChildIndex(Me.UserLaenderfreigabe, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents UserLaenderfreigabe As UserLaenderfreigabe
End Class
