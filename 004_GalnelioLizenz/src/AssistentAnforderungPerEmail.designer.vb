<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssistentAnforderungPerEmail
    Inherits AssistentBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cbEmailVorlageAnzeigen = New System.Windows.Forms.CheckBox
        Me.labEmailHinweise = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'cbEmailVorlageAnzeigen
        '
        Me.cbEmailVorlageAnzeigen.Checked = True
        Me.cbEmailVorlageAnzeigen.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbEmailVorlageAnzeigen.Enabled = False
        Me.cbEmailVorlageAnzeigen.Location = New System.Drawing.Point(11, 157)
        Me.cbEmailVorlageAnzeigen.Name = "cbEmailVorlageAnzeigen"
        Me.cbEmailVorlageAnzeigen.Size = New System.Drawing.Size(408, 24)
        Me.cbEmailVorlageAnzeigen.TabIndex = 30
        Me.cbEmailVorlageAnzeigen.UseVisualStyleBackColor = True
        '
        'labEmailHinweise
        '
        Me.labEmailHinweise.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labEmailHinweise.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.labEmailHinweise.Location = New System.Drawing.Point(11, 48)
        Me.labEmailHinweise.Margin = New System.Windows.Forms.Padding(8)
        Me.labEmailHinweise.Multiline = True
        Me.labEmailHinweise.Name = "labEmailHinweise"
        Me.labEmailHinweise.ReadOnly = True
        Me.labEmailHinweise.Size = New System.Drawing.Size(408, 98)
        Me.labEmailHinweise.TabIndex = 29
        '
        'AssistentAnforderungPerEmail
        '
        Me.Controls.Add(Me.cbEmailVorlageAnzeigen)
        Me.Controls.Add(Me.labEmailHinweise)
        Me.Name = "AssistentAnforderungPerEmail"
        Me.Controls.SetChildIndex(Me.labEmailHinweise, 0)
        Me.Controls.SetChildIndex(Me.cbEmailVorlageAnzeigen, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbEmailVorlageAnzeigen As System.Windows.Forms.CheckBox
    Friend WithEvents labEmailHinweise As System.Windows.Forms.TextBox

End Class
