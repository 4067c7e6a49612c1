<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystemWelvinex
    Inherits Galnelio.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserGestellsystemWelvinex))
        Me.comboDachhaken = New Galnelio.Controls.ComboBoxLanguage()
        Me.labGestellsystemTyp = New Galnelio.Controls.LabelLanguage()
        Me.comboGestellsystemTyp = New Galnelio.Controls.ComboBoxLanguage()
        Me.grpGestellsystem = New Galnelio.Controls.GroupBoxLanguage()
        Me.labBefestigungsart = New Galnelio.Controls.LabelLanguage()
        Me.comboBefestigungsart = New Galnelio.Controls.ComboBoxLanguage()
        Me.pbGestellsystembild = New Galnelio.Controls.PanelWithPictureBox()
        Me.labMoeglicheBelegung = New Galnelio.Controls.LabelLanguage()
        Me.labGestellsystemTraegerSchiene = New Galnelio.Controls.LabelLanguage()
        Me.labTraegerschieneErg = New System.Windows.Forms.Label()
        Me.labBefestigungsmittel = New Galnelio.Controls.LabelLanguage()
        Me.pbLogo = New Galnelio.Controls.PanelWithPictureBox()
        Me.pbLogo2 = New Galnelio.Controls.PanelWithPictureBox()
        Me.grpGestellsystem.SuspendLayout()
        Me.SuspendLayout()
        '
        'comboDachhaken
        '
        Me.comboDachhaken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDachhaken.DropDownWidth = 200
        Me.comboDachhaken.Location = New System.Drawing.Point(20, 162)
        Me.comboDachhaken.Name = "comboDachhaken"
        Me.comboDachhaken.Size = New System.Drawing.Size(280, 22)
        Me.comboDachhaken.Sorted = True
        Me.comboDachhaken.TabIndex = 7
        '
        'labGestellsystemTyp
        '
        Me.labGestellsystemTyp.Location = New System.Drawing.Point(20, 31)
        Me.labGestellsystemTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTyp.Name = "labGestellsystemTyp"
        Me.labGestellsystemTyp.Size = New System.Drawing.Size(316, 23)
        Me.labGestellsystemTyp.TabIndex = 0
        Me.labGestellsystemTyp.Text = ""
        Me.labGestellsystemTyp.TextKey = ""
        '
        'comboGestellsystemTyp
        '
        Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGestellsystemTyp.DropDownWidth = 200
        Me.comboGestellsystemTyp.Location = New System.Drawing.Point(20, 57)
        Me.comboGestellsystemTyp.Name = "comboGestellsystemTyp"
        Me.comboGestellsystemTyp.Size = New System.Drawing.Size(280, 22)
        Me.comboGestellsystemTyp.TabIndex = 1
        '
        'grpGestellsystem
        '
        Me.grpGestellsystem.Controls.Add(Me.labBefestigungsart)
        Me.grpGestellsystem.Controls.Add(Me.comboBefestigungsart)
        Me.grpGestellsystem.Controls.Add(Me.pbGestellsystembild)
        Me.grpGestellsystem.Controls.Add(Me.comboGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.labMoeglicheBelegung)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTraegerSchiene)
        Me.grpGestellsystem.Controls.Add(Me.comboDachhaken)
        Me.grpGestellsystem.Controls.Add(Me.labTraegerschieneErg)
        Me.grpGestellsystem.Controls.Add(Me.labBefestigungsmittel)
        Me.grpGestellsystem.Controls.Add(Me.pbLogo)
        Me.grpGestellsystem.Controls.Add(Me.pbLogo2)
        Me.grpGestellsystem.DrawFooter = True
        Me.grpGestellsystem.Location = New System.Drawing.Point(0, 0)
        Me.grpGestellsystem.Margin = New System.Windows.Forms.Padding(0)
        Me.grpGestellsystem.Name = "grpGestellsystem"
        Me.grpGestellsystem.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpGestellsystem.Size = New System.Drawing.Size(653, 365)
        Me.grpGestellsystem.TabIndex = 0
        Me.grpGestellsystem.Text = "grpGestellsystem"
        Me.grpGestellsystem.TextKey = "TEXT"
        '
        'labBefestigungsart
        '
        Me.labBefestigungsart.Location = New System.Drawing.Point(20, 241)
        Me.labBefestigungsart.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labBefestigungsart.Name = "labBefestigungsart"
        Me.labBefestigungsart.Size = New System.Drawing.Size(280, 23)
        Me.labBefestigungsart.TabIndex = 29
        Me.labBefestigungsart.Text = ""
        Me.labBefestigungsart.TextKey = ""
        '
        'comboBefestigungsart
        '
        Me.comboBefestigungsart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboBefestigungsart.DropDownWidth = 200
        Me.comboBefestigungsart.Forecolor = System.Drawing.Color.White
        Me.comboBefestigungsart.Location = New System.Drawing.Point(20, 268)
        Me.comboBefestigungsart.Name = "comboBefestigungsart"
        Me.comboBefestigungsart.Size = New System.Drawing.Size(280, 22)
        Me.comboBefestigungsart.Sorted = True
        Me.comboBefestigungsart.TabIndex = 28
        '
        'pbGestellsystembild
        '
        Me.pbGestellsystembild.BackgroundImage = Global.My.Resources.Resources.SewafixQuer
        Me.pbGestellsystembild.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbGestellsystembild.Location = New System.Drawing.Point(337, 135)
        Me.pbGestellsystembild.Name = "pbGestellsystembild"
        Me.pbGestellsystembild.Size = New System.Drawing.Size(300, 156)
        Me.pbGestellsystembild.TabIndex = 27
        '
        'labMoeglicheBelegung
        '
        Me.labMoeglicheBelegung.Location = New System.Drawing.Point(20, 89)
        Me.labMoeglicheBelegung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labMoeglicheBelegung.Name = "labMoeglicheBelegung"
        Me.labMoeglicheBelegung.Size = New System.Drawing.Size(316, 23)
        Me.labMoeglicheBelegung.TabIndex = 20
        Me.labMoeglicheBelegung.Text = ""
        Me.labMoeglicheBelegung.TextKey = ""
        '
        'labGestellsystemTraegerSchiene
        '
        Me.labGestellsystemTraegerSchiene.Location = New System.Drawing.Point(20, 203)
        Me.labGestellsystemTraegerSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTraegerSchiene.Name = "labGestellsystemTraegerSchiene"
        Me.labGestellsystemTraegerSchiene.Size = New System.Drawing.Size(133, 23)
        Me.labGestellsystemTraegerSchiene.TabIndex = 10
        Me.labGestellsystemTraegerSchiene.Text = ""
        Me.labGestellsystemTraegerSchiene.TextKey = ""
        '
        'labTraegerschieneErg
        '
        Me.labTraegerschieneErg.Location = New System.Drawing.Point(168, 203)
        Me.labTraegerschieneErg.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labTraegerschieneErg.Name = "labTraegerschieneErg"
        Me.labTraegerschieneErg.Size = New System.Drawing.Size(132, 23)
        Me.labTraegerschieneErg.TabIndex = 23
        Me.labTraegerschieneErg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labBefestigungsmittel
        '
        Me.labBefestigungsmittel.Location = New System.Drawing.Point(20, 135)
        Me.labBefestigungsmittel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labBefestigungsmittel.Name = "labBefestigungsmittel"
        Me.labBefestigungsmittel.Size = New System.Drawing.Size(280, 23)
        Me.labBefestigungsmittel.TabIndex = 25
        Me.labBefestigungsmittel.Text = ""
        Me.labBefestigungsmittel.TextKey = ""
        '
        'pbLogo
        '
        Me.pbLogo.BackgroundImage = CType(resources.GetObject("pbLogo.BackgroundImage"), System.Drawing.Image)
        Me.pbLogo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pbLogo.Location = New System.Drawing.Point(362, 80)
        Me.pbLogo.Name = "pbLogo"
        Me.pbLogo.Size = New System.Drawing.Size(250, 40)
        Me.pbLogo.TabIndex = 26
        '
        'pbLogo2
        '
        Me.pbLogo2.BackgroundImage = CType(resources.GetObject("pbLogo2.BackgroundImage"), System.Drawing.Image)
        Me.pbLogo2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.pbLogo2.Location = New System.Drawing.Point(411, 0)
        Me.pbLogo2.Name = "pbLogo2"
        Me.pbLogo2.Size = New System.Drawing.Size(153, 81)
        Me.pbLogo2.TabIndex = 27
        '
        'UserGestellsystemWelvinex
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpGestellsystem)
        Me.Name = "UserGestellsystemWelvinex"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.TextKey = "TEXT"
        Me.grpGestellsystem.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labModulabstandHorizontal_mm As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labBefestigungsmittel As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labMoeglicheBelegung As Galnelio.Controls.LabelLanguage
    Friend WithEvents labGestellsystemTraegerSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents labTraegerschieneErg As System.Windows.Forms.Label
    Friend WithEvents pbLogo As Galnelio.Controls.PanelWithPictureBox
    Friend WithEvents pbGestellsystembild As Galnelio.Controls.PanelWithPictureBox
    Friend WithEvents labBefestigungsart As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboBefestigungsart As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents pbLogo2 As Galnelio.Controls.PanelWithPictureBox

End Class
