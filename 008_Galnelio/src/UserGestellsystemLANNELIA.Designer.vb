<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystemLANNELIA
    Inherits Galnelio.UserControl


    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.comboDachhaken = New Galnelio.Controls.ComboBoxLanguage()
        Me.labGestellsystemSchiene = New Galnelio.Controls.LabelLanguage()
        Me.labGestellsystemTyp = New Galnelio.Controls.LabelLanguage()
        Me.comboGestellsystemTyp = New Galnelio.Controls.ComboBoxLanguage()
        Me.grpGestellsystem = New Galnelio.Controls.GroupBoxLanguage()
        Me.labMoeglicheBelegung = New Galnelio.Controls.LabelLanguage()
        Me.labHolzSchraube = New Galnelio.Controls.LabelLanguage()
        Me.comboHolzschrauben = New Galnelio.Controls.ComboBoxLanguage()
        Me.labGestellsystemTraegerSchiene = New Galnelio.Controls.LabelLanguage()
        Me.labTraegerschieneErg = New System.Windows.Forms.Label()
        Me.labGrundprofilErg = New System.Windows.Forms.Label()
        Me.labBefestigungsmittel = New Galnelio.Controls.LabelLanguage()
        Me.grpGestellsystem.SuspendLayout()
        Me.SuspendLayout()
        '
        'comboDachhaken
        '
        Me.comboDachhaken.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboDachhaken.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboDachhaken.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboDachhaken.DropDownWidth = 200
        Me.comboDachhaken.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.comboDachhaken.Location = New System.Drawing.Point(20, 156)
        Me.comboDachhaken.Name = "comboDachhaken"
        Me.comboDachhaken.Size = New System.Drawing.Size(280, 23)
        Me.comboDachhaken.Sorted = True
        Me.comboDachhaken.TabIndex = 7
        '
        'labGestellsystemSchiene
        '
        Me.labGestellsystemSchiene.BackColor = System.Drawing.Color.Transparent
        Me.labGestellsystemSchiene.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.labGestellsystemSchiene.ForeColor = System.Drawing.Color.Black
        Me.labGestellsystemSchiene.Forecolor = System.Drawing.Color.Black
        Me.labGestellsystemSchiene.Location = New System.Drawing.Point(20, 225)
        Me.labGestellsystemSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemSchiene.Name = "labGestellsystemSchiene"
        Me.labGestellsystemSchiene.Size = New System.Drawing.Size(280, 23)
        Me.labGestellsystemSchiene.TabIndex = 10
        Me.labGestellsystemSchiene.Text = "Dachhaken/2. Schiene"
        Me.labGestellsystemSchiene.TextKey = "UserGestellsystemLANNELIA_Dachhaken/2. Schiene"
        '
        'labGestellsystemTyp
        '
        Me.labGestellsystemTyp.BackColor = System.Drawing.Color.Transparent
        Me.labGestellsystemTyp.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.labGestellsystemTyp.ForeColor = System.Drawing.Color.Black
        Me.labGestellsystemTyp.Forecolor = System.Drawing.Color.Black
        Me.labGestellsystemTyp.Location = New System.Drawing.Point(20, 31)
        Me.labGestellsystemTyp.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTyp.Name = "labGestellsystemTyp"
        Me.labGestellsystemTyp.Size = New System.Drawing.Size(316, 23)
        Me.labGestellsystemTyp.TabIndex = 0
        Me.labGestellsystemTyp.Text = "Gestellsystem-Typ"
        Me.labGestellsystemTyp.TextKey = "GestellsystemAuswahl_Typ"
        '
        'comboGestellsystemTyp
        '
        Me.comboGestellsystemTyp.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboGestellsystemTyp.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboGestellsystemTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboGestellsystemTyp.DropDownWidth = 200
        Me.comboGestellsystemTyp.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.comboGestellsystemTyp.Location = New System.Drawing.Point(20, 57)
        Me.comboGestellsystemTyp.Name = "comboGestellsystemTyp"
        Me.comboGestellsystemTyp.Size = New System.Drawing.Size(280, 23)
        Me.comboGestellsystemTyp.TabIndex = 1
        '
        'grpGestellsystem
        '
        Me.grpGestellsystem.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.grpGestellsystem.Controls.Add(Me.labBefestigungsmittel)
        Me.grpGestellsystem.Controls.Add(Me.labGrundprofilErg)
        Me.grpGestellsystem.Controls.Add(Me.labTraegerschieneErg)
        Me.grpGestellsystem.Controls.Add(Me.comboDachhaken)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTraegerSchiene)
        Me.grpGestellsystem.Controls.Add(Me.comboHolzschrauben)
        Me.grpGestellsystem.Controls.Add(Me.labHolzSchraube)
        Me.grpGestellsystem.Controls.Add(Me.labMoeglicheBelegung)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemSchiene)
        Me.grpGestellsystem.Controls.Add(Me.labGestellsystemTyp)
        Me.grpGestellsystem.Controls.Add(Me.comboGestellsystemTyp)
        Me.grpGestellsystem.DrawFooter = True
        Me.grpGestellsystem.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.grpGestellsystem.Location = New System.Drawing.Point(0, 0)
        Me.grpGestellsystem.Margin = New System.Windows.Forms.Padding(0)
        Me.grpGestellsystem.Name = "grpGestellsystem"
        Me.grpGestellsystem.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpGestellsystem.Size = New System.Drawing.Size(653, 365)
        Me.grpGestellsystem.TabIndex = 0
        Me.grpGestellsystem.Text = "grpGestellsystem"
        Me.grpGestellsystem.TextKey = "Main_GestellsystemEigenschaften"
        '
        'labMoeglicheBelegung
        '
        Me.labMoeglicheBelegung.BackColor = System.Drawing.Color.Transparent
        Me.labMoeglicheBelegung.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.labMoeglicheBelegung.ForeColor = System.Drawing.Color.Black
        Me.labMoeglicheBelegung.Forecolor = System.Drawing.Color.Black
        Me.labMoeglicheBelegung.Location = New System.Drawing.Point(20, 89)
        Me.labMoeglicheBelegung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labMoeglicheBelegung.Name = "labMoeglicheBelegung"
        Me.labMoeglicheBelegung.Size = New System.Drawing.Size(316, 23)
        Me.labMoeglicheBelegung.TabIndex = 20
        Me.labMoeglicheBelegung.Text = "Mögliche Belegung"
        Me.labMoeglicheBelegung.TextKey = "UserGestellsystemLANNELIA_MoeglicheBelegung"
        '
        'labHolzSchraube
        '
        Me.labHolzSchraube.BackColor = System.Drawing.Color.Transparent
        Me.labHolzSchraube.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.labHolzSchraube.ForeColor = System.Drawing.Color.Black
        Me.labHolzSchraube.Forecolor = System.Drawing.Color.Black
        Me.labHolzSchraube.Location = New System.Drawing.Point(349, 129)
        Me.labHolzSchraube.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labHolzSchraube.Name = "labHolzSchraube"
        Me.labHolzSchraube.Size = New System.Drawing.Size(280, 23)
        Me.labHolzSchraube.TabIndex = 21
        Me.labHolzSchraube.Text = ""
        Me.labHolzSchraube.TextKey = ""
        Me.labHolzSchraube.Visible = False
        '
        'comboHolzschrauben
        '
        Me.comboHolzschrauben.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboHolzschrauben.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.comboHolzschrauben.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboHolzschrauben.DropDownWidth = 200
        Me.comboHolzschrauben.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.comboHolzschrauben.Location = New System.Drawing.Point(349, 156)
        Me.comboHolzschrauben.Name = "comboHolzschrauben"
        Me.comboHolzschrauben.Size = New System.Drawing.Size(280, 23)
        Me.comboHolzschrauben.TabIndex = 22
        Me.comboHolzschrauben.Visible = False
        '
        'labGestellsystemTraegerSchiene
        '
        Me.labGestellsystemTraegerSchiene.BackColor = System.Drawing.Color.Transparent
        Me.labGestellsystemTraegerSchiene.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.labGestellsystemTraegerSchiene.ForeColor = System.Drawing.Color.Black
        Me.labGestellsystemTraegerSchiene.Forecolor = System.Drawing.Color.Black
        Me.labGestellsystemTraegerSchiene.Location = New System.Drawing.Point(20, 192)
        Me.labGestellsystemTraegerSchiene.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGestellsystemTraegerSchiene.Name = "labGestellsystemTraegerSchiene"
        Me.labGestellsystemTraegerSchiene.Size = New System.Drawing.Size(280, 23)
        Me.labGestellsystemTraegerSchiene.TabIndex = 10
        Me.labGestellsystemTraegerSchiene.Text = "Trägerschiene"
        Me.labGestellsystemTraegerSchiene.TextKey = "UserGestellsystemLANNELIA_Traegerschiene"
        '
        'labTraegerschieneErg
        '
        Me.labTraegerschieneErg.BackColor = System.Drawing.Color.Transparent
        Me.labTraegerschieneErg.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.labTraegerschieneErg.ForeColor = System.Drawing.Color.Black
        Me.labTraegerschieneErg.Location = New System.Drawing.Point(349, 192)
        Me.labTraegerschieneErg.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labTraegerschieneErg.Name = "labTraegerschieneErg"
        Me.labTraegerschieneErg.Size = New System.Drawing.Size(280, 23)
        Me.labTraegerschieneErg.TabIndex = 23
        '
        'labGrundprofilErg
        '
        Me.labGrundprofilErg.BackColor = System.Drawing.Color.Transparent
        Me.labGrundprofilErg.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.labGrundprofilErg.ForeColor = System.Drawing.Color.Black
        Me.labGrundprofilErg.Location = New System.Drawing.Point(349, 225)
        Me.labGrundprofilErg.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labGrundprofilErg.Name = "labGrundprofilErg"
        Me.labGrundprofilErg.Size = New System.Drawing.Size(280, 23)
        Me.labGrundprofilErg.TabIndex = 24
        '
        'labBefestigungsmittel
        '
        Me.labBefestigungsmittel.BackColor = System.Drawing.Color.Transparent
        Me.labBefestigungsmittel.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.labBefestigungsmittel.ForeColor = System.Drawing.Color.Black
        Me.labBefestigungsmittel.Forecolor = System.Drawing.Color.Black
        Me.labBefestigungsmittel.Location = New System.Drawing.Point(20, 129)
        Me.labBefestigungsmittel.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labBefestigungsmittel.Name = "labBefestigungsmittel"
        Me.labBefestigungsmittel.Size = New System.Drawing.Size(280, 23)
        Me.labBefestigungsmittel.TabIndex = 25
        Me.labBefestigungsmittel.Text = ""
        Me.labBefestigungsmittel.TextKey = ""
        Me.labBefestigungsmittel.Visible = False
        '
        'UserGestellsystemLANNELIA
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpGestellsystem)
        Me.Name = "UserGestellsystemLANNELIA"
        Me.Size = New System.Drawing.Size(653, 365)
        Me.TextKey = "UserGestellsystemLANNELIA"
        Me.grpGestellsystem.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labModulabstandHorizontal_mm As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labBefestigungsmittel As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboDachhaken As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labGestellsystemSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents labGestellsystemTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboGestellsystemTyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents grpGestellsystem As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents labMoeglicheBelegung As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboHolzschrauben As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labHolzSchraube As Galnelio.Controls.LabelLanguage
    Friend WithEvents labGestellsystemTraegerSchiene As Galnelio.Controls.LabelLanguage
    Friend WithEvents labGrundprofilErg As System.Windows.Forms.Label
    Friend WithEvents labTraegerschieneErg As System.Windows.Forms.Label
End Class
