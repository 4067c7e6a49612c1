<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssistentStart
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

    Friend WithEvents radioAktivierungscodeAnfordern As System.Windows.Forms.RadioButton
    Friend WithEvents radioAktivierungscodeEintragen As System.Windows.Forms.RadioButton
    Friend WithEvents radioOnlineAktivierung As System.Windows.Forms.RadioButton
    Friend WithEvents radioKeineSeriennummer As System.Windows.Forms.RadioButton

    ' Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    ' Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    ' Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.radioOnlineAktivierung = New System.Windows.Forms.RadioButton
        Me.radioAktivierungscodeAnfordern = New System.Windows.Forms.RadioButton
        Me.radioAktivierungscodeEintragen = New System.Windows.Forms.RadioButton
        Me.radioKeineSeriennummer = New System.Windows.Forms.RadioButton
        Me.SuspendLayout()
        '
        'radioOnlineAktivierung
        '
        Me.radioOnlineAktivierung.Location = New System.Drawing.Point(8, 44)
        Me.radioOnlineAktivierung.Name = "radioOnlineAktivierung"
        Me.radioOnlineAktivierung.Size = New System.Drawing.Size(411, 30)
        Me.radioOnlineAktivierung.TabIndex = 0
        Me.radioOnlineAktivierung.TabStop = True
        Me.radioOnlineAktivierung.UseVisualStyleBackColor = True
        '
        'radioAktivierungscodeAnfordern
        '
        Me.radioAktivierungscodeAnfordern.Location = New System.Drawing.Point(8, 82)
        Me.radioAktivierungscodeAnfordern.Name = "radioAktivierungscodeAnfordern"
        Me.radioAktivierungscodeAnfordern.Size = New System.Drawing.Size(411, 30)
        Me.radioAktivierungscodeAnfordern.TabIndex = 1
        Me.radioAktivierungscodeAnfordern.TabStop = True
        Me.radioAktivierungscodeAnfordern.UseVisualStyleBackColor = True
        '
        'radioAktivierungscodeEintragen
        '
        Me.radioAktivierungscodeEintragen.Location = New System.Drawing.Point(8, 120)
        Me.radioAktivierungscodeEintragen.Name = "radioAktivierungscodeEintragen"
        Me.radioAktivierungscodeEintragen.Size = New System.Drawing.Size(411, 30)
        Me.radioAktivierungscodeEintragen.TabIndex = 2
        Me.radioAktivierungscodeEintragen.TabStop = True
        Me.radioAktivierungscodeEintragen.UseVisualStyleBackColor = True
        '
        'radioKeineSeriennummer
        '
        Me.radioKeineSeriennummer.Location = New System.Drawing.Point(8, 158)
        Me.radioKeineSeriennummer.Name = "radioKeineSeriennummer"
        Me.radioKeineSeriennummer.Size = New System.Drawing.Size(411, 30)
        Me.radioKeineSeriennummer.TabIndex = 3
        Me.radioKeineSeriennummer.TabStop = True
        Me.radioKeineSeriennummer.UseVisualStyleBackColor = True
        '
        'AssistentStart
        '
        Me.Controls.Add(Me.radioKeineSeriennummer)
        Me.Controls.Add(Me.radioAktivierungscodeEintragen)
        Me.Controls.Add(Me.radioAktivierungscodeAnfordern)
        Me.Controls.Add(Me.radioOnlineAktivierung)
        Me.Name = "AssistentStart"
        Me.Controls.SetChildIndex(Me.radioOnlineAktivierung, 0)
        Me.Controls.SetChildIndex(Me.radioAktivierungscodeAnfordern, 0)
        Me.Controls.SetChildIndex(Me.radioAktivierungscodeEintragen, 0)
        Me.Controls.SetChildIndex(Me.radioKeineSeriennummer, 0)
        Me.ResumeLayout(False)

    End Sub

End Class
