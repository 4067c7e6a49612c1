<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystemSelraRio
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystemSelraRio))
        Me.labGestellsystemTyp = New Galnelio.Controls.LabelLanguage()
        Me.comboGestellsystemTyp = New Galnelio.Controls.ComboBoxLanguage()
        Me.grpGestellsystem = New Galnelio.Controls.GroupBoxLanguage()
        Me.pbGestellsystembild = New Galnelio.Controls.PanelWithPictureBox()
        Me.labMoeglicheBelegung = New Galnelio.Controls.LabelLanguage()
        Me.pbLogo2 = New Galnelio.Controls.PanelWithPictureBox()
        Me.grpGestellsystem.SuspendLayout()
        Me.SuspendLayout()
        '
        'labGestellsystemTyp
        '
        Me.labGestellsystemTyp.BackColor = System.Drawing.Color.Transparent
        Me.labGestellsystemTyp.Font = New System.Drawing.Font("", 9.0!)
        Me.labGestellsystemTyp.Forecolor = System.Drawing.Color.Black
        Me.labGestellsystemTyp.Forecolor = System.Drawing.Color.Black
        Me.labGestellsystemTyp.Location = New System.Drawing.Point(20, 31)
        Me.labGestellsystemTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTyp.Name = ""
        Me.labGestellsystemTyp.Size = New System.Drawing.Size(316, 23)
        Me.labGestellsystemTyp.TabIndex = 0
        Me.labGestellsystemTyp.Text = ""
        Me.labGestellsystemTyp.TextKey = ""
        '
        'comboGestellsystemTyp
        '
        Me.comboGestellsystemTyp.Backcolor = System.Drawing.Color.White
        Me.comboGestellsystemTyp.Backcolor = System.Drawing.Color.White
        Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGestellsystemTyp.DropDownWidth = 200
        Me.comboGestellsystemTyp.Location = New System.Drawing.Point(20, 57)
        Me.comboGestellsystemTyp.Name = ""
        Me.comboGestellsystemTyp.Size = New System.Drawing.Size(280, 21)
        Me.comboGestellsystemTyp.TabIndex = 1
        '
        'grpGestellsystem
        '
        Me.grpGestellsystem.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.grpGestellsystem.Controls.Add(Me.pbGestellsystembild)
        Me.grpGestellsystem.Controls.Add(Me.comboGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.labMoeglicheBelegung)
        Me.grpGestellsystem.Controls.Add(Me.pbLogo2)
        Me.grpGestellsystem.DrawFooter = True
        Me.grpGestellsystem.Location = New System.Drawing.Point(0, 0)
        Me.grpGestellsystem.Margin = New System.Windows.Forms.Padding(0)
        Me.grpGestellsystem.Name = ""
        Me.grpGestellsystem.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpGestellsystem.Size = New System.Drawing.Size(653, 365)
        Me.grpGestellsystem.TabIndex = 0
        Me.grpGestellsystem.Text = ""
        Me.grpGestellsystem.TextKey = ""
        '
        'pbGestellsystembild
        '
        Me.pbGestellsystembild.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pbGestellsystembild.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.pbGestellsystembild.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbGestellsystembild.Location = New System.Drawing.Point(179, 144)
        Me.pbGestellsystembild.Name = ""
        Me.pbGestellsystembild.Size = New System.Drawing.Size(294, 217)
        Me.pbGestellsystembild.TabIndex = 27
        '
        'labMoeglicheBelegung
        '
        Me.labMoeglicheBelegung.BackColor = System.Drawing.Color.Transparent
        Me.labMoeglicheBelegung.Font = New System.Drawing.Font("", 9.0!)
        Me.labMoeglicheBelegung.Forecolor = System.Drawing.Color.Black
        Me.labMoeglicheBelegung.Forecolor = System.Drawing.Color.Black
        Me.labMoeglicheBelegung.Location = New System.Drawing.Point(20, 89)
        Me.labMoeglicheBelegung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labMoeglicheBelegung.Name = ""
        Me.labMoeglicheBelegung.Size = New System.Drawing.Size(280, 23)
        Me.labMoeglicheBelegung.TabIndex = 20
        Me.labMoeglicheBelegung.Text = ""
        Me.labMoeglicheBelegung.TextKey = ""
        '
        'pbLogo2
        '
        Me.pbLogo2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pbLogo2.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.pbLogo2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pbLogo2.Location = New System.Drawing.Point(458, 31)
        Me.pbLogo2.Name = ""
        Me.pbLogo2.Size = New System.Drawing.Size(179, 97)
        Me.pbLogo2.TabIndex = 27
        '
        'UserGestellsystemSelraRio
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpGestellsystem)
        Me.Name = "UserGestellsystemSelraRio"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.TextKey = ""
        Me.grpGestellsystem.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labModulabstandHorizontal_mm As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labMoeglicheBelegung As Galnelio.Controls.LabelLanguage
    Friend WithEvents pbGestellsystembild As Galnelio.Controls.PanelWithPictureBox
    Friend WithEvents pbLogo2 As Galnelio.Controls.PanelWithPictureBox

End Class
