<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssistentTestzeitraum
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

    Friend WithEvents radioWeiterTesten As System.Windows.Forms.RadioButton
    Friend WithEvents radioKaufen As System.Windows.Forms.RadioButton
    Friend WithEvents radioStartFrmAktivierung As System.Windows.Forms.RadioButton
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.radioWeiterTesten = New System.Windows.Forms.RadioButton()
        Me.radioKaufen = New System.Windows.Forms.RadioButton()
        Me.radioStartFrmAktivierung = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'radioWeiterTesten
        '
        Me.radioWeiterTesten.Location = New System.Drawing.Point(8, 140)
        Me.radioWeiterTesten.Name = "radioWeiterTesten"
        Me.radioWeiterTesten.Size = New System.Drawing.Size(411, 45)
        Me.radioWeiterTesten.TabIndex = 6
        Me.radioWeiterTesten.TabStop = True
        Me.radioWeiterTesten.UseVisualStyleBackColor = True
        '
        'radioKaufen
        '
        Me.radioKaufen.Location = New System.Drawing.Point(8, 92)
        Me.radioKaufen.Name = "radioKaufen"
        Me.radioKaufen.Size = New System.Drawing.Size(411, 45)
        Me.radioKaufen.TabIndex = 5
        Me.radioKaufen.TabStop = True
        Me.radioKaufen.UseVisualStyleBackColor = True
        '
        'radioStartFrmAktivierung
        '
        Me.radioStartFrmAktivierung.Location = New System.Drawing.Point(8, 44)
        Me.radioStartFrmAktivierung.Name = "radioStartFrmAktivierung"
        Me.radioStartFrmAktivierung.Size = New System.Drawing.Size(411, 45)
        Me.radioStartFrmAktivierung.TabIndex = 4
        Me.radioStartFrmAktivierung.TabStop = True
        Me.radioStartFrmAktivierung.UseVisualStyleBackColor = True
        '
        'AssistentTestzeitraum
        '
        Me.Controls.Add(Me.radioWeiterTesten)
        Me.Controls.Add(Me.radioKaufen)
        Me.Controls.Add(Me.radioStartFrmAktivierung)
        Me.Name = "AssistentTestzeitraum"
        Me.Controls.SetChildIndex(Me.radioStartFrmAktivierung, 0)
        Me.Controls.SetChildIndex(Me.radioKaufen, 0)
        Me.Controls.SetChildIndex(Me.radioWeiterTesten, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
