Namespace Galnelio.Controls.StatusMonitor
Partial Class UserControl
    Inherits Galnelio.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.labStatusMonitorTitle = New Galnelio.Controls.LabelLanguage()
        Me.panSpacer = New Galnelio.Controls.Panel()
        Me.SuspendLayout()
        '
        'labStatusMonitorTitle
        '
        Me.labStatusMonitorTitle.AutoSize = True
        Me.labStatusMonitorTitle.BackColor = System.Drawing.Color.Transparent
        Me.labStatusMonitorTitle.Location = New System.Drawing.Point(1, 4)
        Me.labStatusMonitorTitle.Name = "labStatusMonitorTitle"
        Me.labStatusMonitorTitle.Size = New System.Drawing.Size(37, 13)
        Me.labStatusMonitorTitle.TabIndex = 3
        Me.labStatusMonitorTitle.Text = "Label1"
        Me.labStatusMonitorTitle.TextKey = "110334"
        '
        'panSpacer
        '
        Me.panSpacer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.panSpacer.AutoScroll = True
        Me.panSpacer.BackColor = System.Drawing.Color.Transparent
        Me.panSpacer.Backcolor = System.Drawing.Color.Transparent
        Me.panSpacer.Location = New System.Drawing.Point(5, 18)
        Me.panSpacer.Name = "panSpacer"
        Me.panSpacer.Size = New System.Drawing.Size(173, 142)
        Me.panSpacer.TabIndex = 7
        '
        'UserControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.panSpacer)
        Me.Controls.Add(Me.labStatusMonitorTitle)
        Me.Name = "UserControl"
        Me.Size = New System.Drawing.Size(178, 160)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents labStatusMonitorTitle As Galnelio.Controls.LabelLanguage
    Friend WithEvents panSpacer As Galnelio.Controls.Panel
End Class
End Namespace
