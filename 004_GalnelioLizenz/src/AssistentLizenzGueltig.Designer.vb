<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssistentLizenzGueltig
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
        Me.radioLizenzPruefen = New System.Windows.Forms.RadioButton()
        Me.radioLizenzWeiterNutzen = New System.Windows.Forms.RadioButton()
        Me.labGsysToVollversionInfo = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'radioLizenzPruefen
        '
        Me.radioLizenzPruefen.Checked = True
        Me.radioLizenzPruefen.Location = New System.Drawing.Point(8, 92)
        Me.radioLizenzPruefen.Name = "radioLizenzPruefen"
        Me.radioLizenzPruefen.Size = New System.Drawing.Size(411, 45)
        Me.radioLizenzPruefen.TabIndex = 4
        Me.radioLizenzPruefen.TabStop = True
        Me.radioLizenzPruefen.UseVisualStyleBackColor = True
        '
        'radioLizenzWeiterNutzen
        '
        Me.radioLizenzWeiterNutzen.Location = New System.Drawing.Point(8, 44)
        Me.radioLizenzWeiterNutzen.Name = "radioLizenzWeiterNutzen"
        Me.radioLizenzWeiterNutzen.Size = New System.Drawing.Size(411, 45)
        Me.radioLizenzWeiterNutzen.TabIndex = 3
        Me.radioLizenzWeiterNutzen.UseVisualStyleBackColor = True
        '
        'labGsysToVollversionInfo
        '
        Me.labGsysToVollversionInfo.Location = New System.Drawing.Point(8, 145)
        Me.labGsysToVollversionInfo.Name = "labGsysToVollversionInfo"
        Me.labGsysToVollversionInfo.Size = New System.Drawing.Size(388, 33)
        Me.labGsysToVollversionInfo.TabIndex = 5
        '
        'AssistentLizenzGueltig
        '
        Me.Controls.Add(Me.labGsysToVollversionInfo)
        Me.Controls.Add(Me.radioLizenzPruefen)
        Me.Controls.Add(Me.radioLizenzWeiterNutzen)
        Me.Name = "AssistentLizenzGueltig"
        Me.Controls.SetChildIndex(Me.radioLizenzWeiterNutzen, 0)
        Me.Controls.SetChildIndex(Me.radioLizenzPruefen, 0)
        Me.Controls.SetChildIndex(Me.labGsysToVollversionInfo, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents radioLizenzPruefen As System.Windows.Forms.RadioButton
    Friend WithEvents radioLizenzWeiterNutzen As System.Windows.Forms.RadioButton
    Friend WithEvents labGsysToVollversionInfo As System.Windows.Forms.Label
End Class
