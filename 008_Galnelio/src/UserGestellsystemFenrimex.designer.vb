<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystemFenrimex
    Inherits Galnelio.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.grpGestellsystem = New Galnelio.Controls.GroupBoxLanguage()
        Me.pAufstaenderung = New System.Windows.Forms.Panel()
        Me.pbGestellsystem = New System.Windows.Forms.PictureBox()
        Me.comboGestellsystemTyp = New Galnelio.Controls.ComboBoxLanguage()
        Me.labGestellsystemTyp = New Galnelio.Controls.LabelLanguage()
        Me.grpGestellsystem.SuspendLayout()
        Me.pAufstaenderung.SuspendLayout()
        CType(Me.pbGestellsystem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpGestellsystem
        '
        Me.grpGestellsystem.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grpGestellsystem.Controls.Add(Me.pAufstaenderung)
        Me.grpGestellsystem.DrawFooter = True
        Me.grpGestellsystem.Location = New System.Drawing.Point(0, 0)
        Me.grpGestellsystem.Margin = New System.Windows.Forms.Padding(0)
        Me.grpGestellsystem.Name = "grpGestellsystem"
        Me.grpGestellsystem.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpGestellsystem.Size = New System.Drawing.Size(653, 365)
        Me.grpGestellsystem.TabIndex = 0
        Me.grpGestellsystem.Text = "grpGestellsystem"
        Me.grpGestellsystem.TextKey = "GroupboxKey1"
        '
        'pAufstaenderung
        '
        Me.pAufstaenderung.Controls.Add(Me.pbGestellsystem)
        Me.pAufstaenderung.Controls.Add(Me.comboGestellsystemTyp)
        Me.pAufstaenderung.Controls.Add(Me.labGestellsystemTyp)
        Me.pAufstaenderung.Location = New System.Drawing.Point(20, 43)
        Me.pAufstaenderung.Name = "pAufstaenderung"
        Me.pAufstaenderung.Size = New System.Drawing.Size(609, 316)
        Me.pAufstaenderung.TabIndex = 64
        '
        'pbGestellsystem
        '
        Me.pbGestellsystem.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbGestellsystem.Location = New System.Drawing.Point(306, 40)
        Me.pbGestellsystem.Name = "pbGestellsystem"
        Me.pbGestellsystem.Size = New System.Drawing.Size(300, 245)
        Me.pbGestellsystem.TabIndex = 76
        Me.pbGestellsystem.TabStop = False
        '
        'comboGestellsystemTyp
        '
        Me.comboGestellsystemTyp.BackColor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.comboGestellsystemTyp.Backcolor = System.Drawing.Color.FromArgb(CType(CType(84, Byte), Integer), CType(CType(119, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGestellsystemTyp.DropDownWidth = 200
        Me.comboGestellsystemTyp.Font = New System.Drawing.Font("", 9.0!)
        Me.comboGestellsystemTyp.Forecolor = System.Drawing.Color.White
        Me.comboGestellsystemTyp.Location = New System.Drawing.Point(0, 29)
        Me.comboGestellsystemTyp.Name = "comboGestellsystemTyp"
        Me.comboGestellsystemTyp.Size = New System.Drawing.Size(280, 22)
        Me.comboGestellsystemTyp.TabIndex = 79
        '
        'labGestellsystemTyp
        '
        Me.labGestellsystemTyp.BackColor = System.Drawing.Color.Transparent
        Me.labGestellsystemTyp.Font = New System.Drawing.Font("", 9.0!)
        Me.labGestellsystemTyp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labGestellsystemTyp.Forecolor = System.Drawing.Color.FromArgb(CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer), CType(CType(71, Byte), Integer))
        Me.labGestellsystemTyp.Location = New System.Drawing.Point(0, 3)
        Me.labGestellsystemTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTyp.Name = "labGestellsystemTyp"
        Me.labGestellsystemTyp.Size = New System.Drawing.Size(316, 23)
        Me.labGestellsystemTyp.TabIndex = 78
        Me.labGestellsystemTyp.Text = "Gestellsystem:"
        Me.labGestellsystemTyp.TextKey = "Gestellsystem:"
        '
        'UserGestellsystemFenrimex
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpGestellsystem)
        Me.Name = "UserGestellsystemFenrimex"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.TextKey = ""
        Me.grpGestellsystem.ResumeLayout(False)
        Me.pAufstaenderung.ResumeLayout(False)
        CType(Me.pbGestellsystem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labModulabstandHorizontal_mm As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents pAufstaenderung As System.Windows.Forms.Panel
    Friend WithEvents pbGestellsystem As System.Windows.Forms.PictureBox
    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
End Class
