Namespace Galnelio
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserpartBlitzschutz
    Inherits Galnelio.UserControl

#Region "Vom Windows Form Designer generierter Code"

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents grpTechnischeEigenschaften As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grpBlitzschutzArt As System.Windows.Forms.GroupBox
    Friend WithEvents rdbBlitzschutzTyp2 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rdbBlitzschutzTyp1 As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rdbBlitzschutz As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rdbKeinBlitzschutz As Galnelio.Controls.RadioButton.RadioButtonLanguage

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpTechnischeEigenschaften = New Galnelio.Controls.GroupBoxLanguage()
        Me.grpBlitzschutzArt = New System.Windows.Forms.GroupBox()
        Me.rdbBlitzschutzTyp2 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rdbBlitzschutzTyp1 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rdbUessTyp2 = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rdbBlitzschutz = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rdbKeinBlitzschutz = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.grpTechnischeEigenschaften.SuspendLayout()
        Me.grpBlitzschutzArt.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpTechnischeEigenschaften
        '
        Me.grpTechnischeEigenschaften.BackColor = System.Drawing.Color.FromArgb(CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.grpTechnischeEigenschaften.Controls.Add(Me.rdbKeinBlitzschutz)
        Me.grpTechnischeEigenschaften.Controls.Add(Me.rdbBlitzschutz)
        Me.grpTechnischeEigenschaften.Controls.Add(Me.rdbUessTyp2)
        Me.grpTechnischeEigenschaften.Controls.Add(Me.grpBlitzschutzArt)
        Me.grpTechnischeEigenschaften.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpTechnischeEigenschaften.DrawFooter = False
        Me.grpTechnischeEigenschaften.Location = New System.Drawing.Point(0, 0)
        Me.grpTechnischeEigenschaften.Margin = New System.Windows.Forms.Padding(0)
        Me.grpTechnischeEigenschaften.Name = "grpTechnischeEigenschaften"
        Me.grpTechnischeEigenschaften.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpTechnischeEigenschaften.Size = New System.Drawing.Size(440, 135)
        Me.grpTechnischeEigenschaften.TabIndex = 2
        Me.grpTechnischeEigenschaften.TextKey = "grpTechnischeEigenschaften"
        '
        'grpBlitzschutzArt
        '
        Me.grpBlitzschutzArt.Controls.Add(Me.rdbBlitzschutzTyp2)
        Me.grpBlitzschutzArt.Controls.Add(Me.rdbBlitzschutzTyp1)
        Me.grpBlitzschutzArt.Location = New System.Drawing.Point(25, 43)
        Me.grpBlitzschutzArt.Name = "grpBlitzschutzArt"
        Me.grpBlitzschutzArt.Size = New System.Drawing.Size(412, 62)
        Me.grpBlitzschutzArt.TabIndex = 3
        Me.grpBlitzschutzArt.TabStop = False
        '
        'rdbBlitzschutzTyp2
        '
        Me.rdbBlitzschutzTyp2.AutoSize = True
        Me.rdbBlitzschutzTyp2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.rdbBlitzschutzTyp2.ForeColor = System.Drawing.Color.Black
        Me.rdbBlitzschutzTyp2.Location = New System.Drawing.Point(7, 33)
        Me.rdbBlitzschutzTyp2.Name = "rdbBlitzschutzTyp2"
        Me.rdbBlitzschutzTyp2.Size = New System.Drawing.Size(138, 21)
        Me.rdbBlitzschutzTyp2.TabIndex = 1
        Me.rdbBlitzschutzTyp2.TabStop = True
        Me.rdbBlitzschutzTyp2.Text = "rdbBlitzschutzTyp2"
        Me.rdbBlitzschutzTyp2.TextKey = "rdbBlitzschutzTyp2"
        Me.rdbBlitzschutzTyp2.UseVisualStyleBackColor = True
        '
        'rdbBlitzschutzTyp1
        '
        Me.rdbBlitzschutzTyp1.AutoSize = True
        Me.rdbBlitzschutzTyp1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.rdbBlitzschutzTyp1.ForeColor = System.Drawing.Color.Black
        Me.rdbBlitzschutzTyp1.Location = New System.Drawing.Point(7, 9)
        Me.rdbBlitzschutzTyp1.Name = "rdbBlitzschutzTyp1"
        Me.rdbBlitzschutzTyp1.Size = New System.Drawing.Size(138, 21)
        Me.rdbBlitzschutzTyp1.TabIndex = 0
        Me.rdbBlitzschutzTyp1.TabStop = True
        Me.rdbBlitzschutzTyp1.Text = "rdbBlitzschutzTyp1"
        Me.rdbBlitzschutzTyp1.TextKey = "rdbBlitzschutzTyp1"
        Me.rdbBlitzschutzTyp1.UseVisualStyleBackColor = True
        '
        'rdbUessTyp2
        '
        Me.rdbUessTyp2.AutoSize = True
        Me.rdbUessTyp2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.rdbUessTyp2.ForeColor = System.Drawing.Color.Black
        Me.rdbUessTyp2.Location = New System.Drawing.Point(12, 111)
        Me.rdbUessTyp2.Name = "rdbUessTyp2"
        Me.rdbUessTyp2.Size = New System.Drawing.Size(82, 21)
        Me.rdbUessTyp2.TabIndex = 4
        Me.rdbUessTyp2.TabStop = True
        Me.rdbUessTyp2.Text = "rdbUessTyp2"
        Me.rdbUessTyp2.TextKey = "rdbUessTyp2"
        Me.rdbUessTyp2.UseVisualStyleBackColor = True
        '
        'rdbBlitzschutz
        '
        Me.rdbBlitzschutz.AutoSize = True
        Me.rdbBlitzschutz.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.rdbBlitzschutz.ForeColor = System.Drawing.Color.Black
        Me.rdbBlitzschutz.Location = New System.Drawing.Point(254, 20)
        Me.rdbBlitzschutz.Name = "rdbBlitzschutz"
        Me.rdbBlitzschutz.Size = New System.Drawing.Size(186, 21)
        Me.rdbBlitzschutz.TabIndex = 2
        Me.rdbBlitzschutz.TabStop = True
        Me.rdbBlitzschutz.Text = "rdbBlitzschutz"
        Me.rdbBlitzschutz.TextKey = "rdbBlitzschutz"
        Me.rdbBlitzschutz.UseVisualStyleBackColor = True
        '
        'rdbKeinBlitzschutz
        '
        Me.rdbKeinBlitzschutz.AutoSize = True
        Me.rdbKeinBlitzschutz.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.2!)
        Me.rdbKeinBlitzschutz.ForeColor = System.Drawing.Color.Black
        Me.rdbKeinBlitzschutz.Location = New System.Drawing.Point(12, 20)
        Me.rdbKeinBlitzschutz.Name = "rdbKeinBlitzschutz"
        Me.rdbKeinBlitzschutz.Size = New System.Drawing.Size(229, 21)
        Me.rdbKeinBlitzschutz.TabIndex = 2
        Me.rdbKeinBlitzschutz.TabStop = True
        Me.rdbKeinBlitzschutz.Text = "rdbKeinBlitzschutz"
        Me.rdbKeinBlitzschutz.TextKey = "rdbKeinBlitzschutz"
        Me.rdbKeinBlitzschutz.UseVisualStyleBackColor = True
        '
        'UserpartBlitzschutz
        '
        Me.Controls.Add(Me.grpTechnischeEigenschaften)
        Me.Name = "UserpartBlitzschutz"
        Me.Size = New System.Drawing.Size(440, 135)
        Me.grpTechnischeEigenschaften.ResumeLayout(False)
        Me.grpTechnischeEigenschaften.PerformLayout()
        Me.grpBlitzschutzArt.ResumeLayout(False)
        Me.grpBlitzschutzArt.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rdbUessTyp2 As Galnelio.Controls.RadioButton.RadioButtonLanguage
#End Region
End Class
End Namespace
