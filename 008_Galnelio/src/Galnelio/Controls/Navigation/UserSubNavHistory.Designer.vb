Namespace Galnelio.Controls.Navigation
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserSubNavHistory
    Inherits UserControl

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
        Me.userHistoryPre = New UserControl
        Me.userHistoryNext = New UserControl
        Me.sep = New UserControl
        Me.SuspendLayout()
        '
        'userHistoryPre
        '
        Me.userHistoryPre.Location = New System.Drawing.Point(8, 1)
        Me.userHistoryPre.Name = "userHistoryPre"
        Me.userHistoryPre.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.userHistoryPre.Size = New System.Drawing.Size(83, 30)
        Me.userHistoryPre.TabIndex = 0
        Me.userHistoryPre.TextKey = Nothing
        Me.userHistoryPre.Visible = False
        '
        'userHistoryNext
        '
        Me.userHistoryNext.Location = New System.Drawing.Point(77, 1)
        Me.userHistoryNext.Name = "userHistoryNext"
        Me.userHistoryNext.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.userHistoryNext.Size = New System.Drawing.Size(94, 30)
        Me.userHistoryNext.TabIndex = 1
        Me.userHistoryNext.TextKey = Nothing
        Me.userHistoryNext.Visible = False
        '
        'sep
        '
        Me.sep.Location = New System.Drawing.Point(85, 5)
        Me.sep.Name = "sep"
        Me.sep.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.sep.Size = New System.Drawing.Size(1, 23)
        Me.sep.TabIndex = 2
        Me.sep.TextKey = Nothing
        Me.sep.Visible = False
        '
        'UserSubNavHistory
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.sep)
        Me.Controls.Add(Me.userHistoryNext)
        Me.Controls.Add(Me.userHistoryPre)
        Me.Location = New System.Drawing.Point(0, 564)
        Me.Name = "UserSubNavHistory"
        Me.Size = New System.Drawing.Size(178, 30)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents userHistoryPre As UserControl
    Friend WithEvents userHistoryNext As UserControl
    Friend WithEvents sep As UserControl
End Class
End Namespace
