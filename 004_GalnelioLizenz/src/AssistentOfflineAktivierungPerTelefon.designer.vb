<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssistentOfflineAktivierungPerTelefon
    Inherits AssistentBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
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
        Me.grpPCInfo = New System.Windows.Forms.GroupBox()
        Me.tbCPU = New System.Windows.Forms.TextBox()
        Me.lapCPU = New System.Windows.Forms.Label()
        Me.labMotherboard = New System.Windows.Forms.Label()
        Me.tbMotherboard = New System.Windows.Forms.TextBox()
        Me.labHDD1 = New System.Windows.Forms.Label()
        Me.tbHDD1 = New System.Windows.Forms.TextBox()
        Me.tbAktivierungscode = New System.Windows.Forms.TextBox()
        Me.labAktivierungscode = New System.Windows.Forms.Label()
        Me.grpPCInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpPCInfo
        '
        Me.grpPCInfo.BackColor = System.Drawing.SystemColors.Control
        Me.grpPCInfo.Controls.Add(Me.tbCPU)
        Me.grpPCInfo.Controls.Add(Me.lapCPU)
        Me.grpPCInfo.Controls.Add(Me.labMotherboard)
        Me.grpPCInfo.Controls.Add(Me.tbMotherboard)
        Me.grpPCInfo.Controls.Add(Me.labHDD1)
        Me.grpPCInfo.Controls.Add(Me.tbHDD1)
        Me.grpPCInfo.Location = New System.Drawing.Point(4, 42)
        Me.grpPCInfo.Margin = New System.Windows.Forms.Padding(8)
        Me.grpPCInfo.Name = "grpPCInfo"
        Me.grpPCInfo.Size = New System.Drawing.Size(420, 97)
        Me.grpPCInfo.TabIndex = 27
        Me.grpPCInfo.TabStop = False
        '
        'tbCPU
        '
        Me.tbCPU.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbCPU.Location = New System.Drawing.Point(154, 20)
        Me.tbCPU.Name = "tbCPU"
        Me.tbCPU.ReadOnly = True
        Me.tbCPU.Size = New System.Drawing.Size(260, 20)
        Me.tbCPU.TabIndex = 1
        '
        'lapCPU
        '
        Me.lapCPU.Location = New System.Drawing.Point(6, 20)
        Me.lapCPU.Name = "lapCPU"
        Me.lapCPU.Size = New System.Drawing.Size(140, 20)
        Me.lapCPU.TabIndex = 0
        Me.lapCPU.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labMotherboard
        '
        Me.labMotherboard.Location = New System.Drawing.Point(6, 46)
        Me.labMotherboard.Name = "labMotherboard"
        Me.labMotherboard.Size = New System.Drawing.Size(140, 20)
        Me.labMotherboard.TabIndex = 2
        Me.labMotherboard.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbMotherboard
        '
        Me.tbMotherboard.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbMotherboard.Location = New System.Drawing.Point(154, 46)
        Me.tbMotherboard.Name = "tbMotherboard"
        Me.tbMotherboard.ReadOnly = True
        Me.tbMotherboard.Size = New System.Drawing.Size(260, 20)
        Me.tbMotherboard.TabIndex = 3
        '
        'labHDD1
        '
        Me.labHDD1.Location = New System.Drawing.Point(6, 72)
        Me.labHDD1.Name = "labHDD1"
        Me.labHDD1.Size = New System.Drawing.Size(140, 20)
        Me.labHDD1.TabIndex = 4
        Me.labHDD1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbHDD1
        '
        Me.tbHDD1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbHDD1.Location = New System.Drawing.Point(154, 72)
        Me.tbHDD1.Name = "tbHDD1"
        Me.tbHDD1.ReadOnly = True
        Me.tbHDD1.Size = New System.Drawing.Size(260, 20)
        Me.tbHDD1.TabIndex = 5
        '
        'tbAktivierungscode
        '
        Me.tbAktivierungscode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbAktivierungscode.Location = New System.Drawing.Point(4, 166)
        Me.tbAktivierungscode.Margin = New System.Windows.Forms.Padding(3, 3, 8, 3)
        Me.tbAktivierungscode.Name = "tbAktivierungscode"
        Me.tbAktivierungscode.Size = New System.Drawing.Size(420, 20)
        Me.tbAktivierungscode.TabIndex = 29
        '
        'labAktivierungscode
        '
        Me.labAktivierungscode.Location = New System.Drawing.Point(4, 141)
        Me.labAktivierungscode.Name = "labAktivierungscode"
        Me.labAktivierungscode.Size = New System.Drawing.Size(420, 21)
        Me.labAktivierungscode.TabIndex = 28
        Me.labAktivierungscode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AssistentOfflineAktivierungPerTelefon
        '
        Me.Controls.Add(Me.tbAktivierungscode)
        Me.Controls.Add(Me.labAktivierungscode)
        Me.Controls.Add(Me.grpPCInfo)
        Me.Name = "AssistentOfflineAktivierungPerTelefon"
        Me.Controls.SetChildIndex(Me.grpPCInfo, 0)
        Me.Controls.SetChildIndex(Me.labAktivierungscode, 0)
        Me.Controls.SetChildIndex(Me.tbAktivierungscode, 0)
        Me.grpPCInfo.ResumeLayout(False)
        Me.grpPCInfo.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpPCInfo As System.Windows.Forms.GroupBox
    Friend WithEvents tbCPU As System.Windows.Forms.TextBox
    Friend WithEvents lapCPU As System.Windows.Forms.Label
    Friend WithEvents labMotherboard As System.Windows.Forms.Label
    Friend WithEvents tbMotherboard As System.Windows.Forms.TextBox
    Friend WithEvents labHDD1 As System.Windows.Forms.Label
    Friend WithEvents tbHDD1 As System.Windows.Forms.TextBox
    Friend WithEvents tbAktivierungscode As System.Windows.Forms.TextBox
    Friend WithEvents labAktivierungscode As System.Windows.Forms.Label
End Class
