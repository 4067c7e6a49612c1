<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGarlerenLegende
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmGarlerenLegende))
        Me.labFarbe4 = New Galnelio.Controls.LabelLanguage()
        Me.labFarbe1 = New Galnelio.Controls.LabelLanguage()
        Me.panFarbe5 = New System.Windows.Forms.Panel()
        Me.panFarbe4 = New System.Windows.Forms.Panel()
        Me.panFarbe3 = New System.Windows.Forms.Panel()
        Me.panFarbe2 = New System.Windows.Forms.Panel()
        Me.panFarbe1 = New System.Windows.Forms.Panel()
        Me.LabelLanguage1 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage2 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage3 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage4 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage5 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage6 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage7 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage8 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage9 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage10 = New Galnelio.Controls.LabelLanguage()
        Me.LabelLanguage11 = New Galnelio.Controls.LabelLanguage()
        Me.panFarbe6 = New System.Windows.Forms.Panel()
        Me.panFarbe7 = New System.Windows.Forms.Panel()
        Me.panFarbe8 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.panFarbe9 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.panFarbe10 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.LabelLanguage13 = New Galnelio.Controls.LabelLanguage()
        Me.panFarbe11 = New System.Windows.Forms.Panel()
        Me.panFarbe8.SuspendLayout()
        Me.panFarbe9.SuspendLayout()
        Me.panFarbe10.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(116, 367)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(227, 367)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-14, 365)
        '
        'labFarbe4
        '
        Me.labFarbe4.BackColor = System.Drawing.Color.Transparent
        Me.labFarbe4.Location = New System.Drawing.Point(12, 123)
        Me.labFarbe4.Name = "labFarbe4"
        Me.labFarbe4.Size = New System.Drawing.Size(131, 23)
        Me.labFarbe4.TabIndex = 18
        Me.labFarbe4.Text = ""
        Me.labFarbe4.TextKey = Nothing
        '
        'labFarbe1
        '
        Me.labFarbe1.BackColor = System.Drawing.Color.Transparent
        Me.labFarbe1.Location = New System.Drawing.Point(12, 33)
        Me.labFarbe1.Name = "labFarbe1"
        Me.labFarbe1.Size = New System.Drawing.Size(131, 23)
        Me.labFarbe1.TabIndex = 15
        Me.labFarbe1.Text = ""
        Me.labFarbe1.TextKey = Nothing
        '
        'panFarbe5
        '
        Me.panFarbe5.BackColor = System.Drawing.Color.Yellow
        Me.panFarbe5.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe5.Location = New System.Drawing.Point(305, 153)
        Me.panFarbe5.Name = "panFarbe5"
        Me.panFarbe5.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe5.TabIndex = 12
        '
        'panFarbe4
        '
        Me.panFarbe4.BackColor = System.Drawing.Color.Green
        Me.panFarbe4.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe4.Location = New System.Drawing.Point(305, 123)
        Me.panFarbe4.Name = "panFarbe4"
        Me.panFarbe4.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe4.TabIndex = 11
        '
        'panFarbe3
        '
        Me.panFarbe3.BackColor = System.Drawing.Color.Blue
        Me.panFarbe3.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe3.Location = New System.Drawing.Point(305, 93)
        Me.panFarbe3.Name = "panFarbe3"
        Me.panFarbe3.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe3.TabIndex = 14
        '
        'panFarbe2
        '
        Me.panFarbe2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.panFarbe2.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe2.Location = New System.Drawing.Point(305, 63)
        Me.panFarbe2.Name = "panFarbe2"
        Me.panFarbe2.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe2.TabIndex = 13
        '
        'panFarbe1
        '
        Me.panFarbe1.BackColor = System.Drawing.Color.Black
        Me.panFarbe1.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe1.Location = New System.Drawing.Point(305, 33)
        Me.panFarbe1.Name = "panFarbe1"
        Me.panFarbe1.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe1.TabIndex = 10
        '
        'LabelLanguage1
        '
        Me.LabelLanguage1.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage1.Location = New System.Drawing.Point(155, 33)
        Me.LabelLanguage1.Name = "LabelLanguage1"
        Me.LabelLanguage1.Size = New System.Drawing.Size(132, 23)
        Me.LabelLanguage1.TabIndex = 20
        Me.LabelLanguage1.Text = ""
        Me.LabelLanguage1.TextKey = Nothing
        '
        'LabelLanguage2
        '
        Me.LabelLanguage2.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage2.Location = New System.Drawing.Point(155, 63)
        Me.LabelLanguage2.Name = "LabelLanguage2"
        Me.LabelLanguage2.Size = New System.Drawing.Size(132, 23)
        Me.LabelLanguage2.TabIndex = 21
        Me.LabelLanguage2.Text = ""
        Me.LabelLanguage2.TextKey = Nothing
        '
        'LabelLanguage3
        '
        Me.LabelLanguage3.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage3.Location = New System.Drawing.Point(155, 93)
        Me.LabelLanguage3.Name = "LabelLanguage3"
        Me.LabelLanguage3.Size = New System.Drawing.Size(132, 23)
        Me.LabelLanguage3.TabIndex = 22
        Me.LabelLanguage3.Text = ""
        Me.LabelLanguage3.TextKey = Nothing
        '
        'LabelLanguage4
        '
        Me.LabelLanguage4.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage4.Location = New System.Drawing.Point(155, 183)
        Me.LabelLanguage4.Name = "LabelLanguage4"
        Me.LabelLanguage4.Size = New System.Drawing.Size(132, 23)
        Me.LabelLanguage4.TabIndex = 25
        Me.LabelLanguage4.Text = ""
        Me.LabelLanguage4.TextKey = Nothing
        '
        'LabelLanguage5
        '
        Me.LabelLanguage5.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage5.Location = New System.Drawing.Point(155, 153)
        Me.LabelLanguage5.Name = "LabelLanguage5"
        Me.LabelLanguage5.Size = New System.Drawing.Size(132, 23)
        Me.LabelLanguage5.TabIndex = 24
        Me.LabelLanguage5.Text = ""
        Me.LabelLanguage5.TextKey = Nothing
        '
        'LabelLanguage6
        '
        Me.LabelLanguage6.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage6.Location = New System.Drawing.Point(155, 123)
        Me.LabelLanguage6.Name = "LabelLanguage6"
        Me.LabelLanguage6.Size = New System.Drawing.Size(132, 23)
        Me.LabelLanguage6.TabIndex = 23
        Me.LabelLanguage6.Text = ""
        Me.LabelLanguage6.TextKey = Nothing
        '
        'LabelLanguage7
        '
        Me.LabelLanguage7.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage7.Location = New System.Drawing.Point(155, 213)
        Me.LabelLanguage7.Name = "LabelLanguage7"
        Me.LabelLanguage7.Size = New System.Drawing.Size(132, 23)
        Me.LabelLanguage7.TabIndex = 27
        Me.LabelLanguage7.Text = ""
        Me.LabelLanguage7.TextKey = Nothing
        '
        'LabelLanguage8
        '
        Me.LabelLanguage8.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage8.Location = New System.Drawing.Point(155, 243)
        Me.LabelLanguage8.Name = "LabelLanguage8"
        Me.LabelLanguage8.Size = New System.Drawing.Size(132, 23)
        Me.LabelLanguage8.TabIndex = 28
        Me.LabelLanguage8.Text = ""
        Me.LabelLanguage8.TextKey = Nothing
        '
        'LabelLanguage9
        '
        Me.LabelLanguage9.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage9.Location = New System.Drawing.Point(12, 213)
        Me.LabelLanguage9.Name = "LabelLanguage9"
        Me.LabelLanguage9.Size = New System.Drawing.Size(131, 23)
        Me.LabelLanguage9.TabIndex = 26
        Me.LabelLanguage9.Text = ""
        Me.LabelLanguage9.TextKey = Nothing
        '
        'LabelLanguage10
        '
        Me.LabelLanguage10.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage10.Location = New System.Drawing.Point(155, 303)
        Me.LabelLanguage10.Name = "LabelLanguage10"
        Me.LabelLanguage10.Size = New System.Drawing.Size(132, 23)
        Me.LabelLanguage10.TabIndex = 30
        Me.LabelLanguage10.Text = ""
        Me.LabelLanguage10.TextKey = Nothing
        '
        'LabelLanguage11
        '
        Me.LabelLanguage11.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage11.Location = New System.Drawing.Point(155, 273)
        Me.LabelLanguage11.Name = "LabelLanguage11"
        Me.LabelLanguage11.Size = New System.Drawing.Size(132, 23)
        Me.LabelLanguage11.TabIndex = 29
        Me.LabelLanguage11.Text = ""
        Me.LabelLanguage11.TextKey = Nothing
        '
        'panFarbe6
        '
        Me.panFarbe6.BackColor = System.Drawing.Color.Yellow
        Me.panFarbe6.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe6.Location = New System.Drawing.Point(305, 183)
        Me.panFarbe6.Name = "panFarbe6"
        Me.panFarbe6.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe6.TabIndex = 13
        '
        'panFarbe7
        '
        Me.panFarbe7.BackColor = System.Drawing.Color.Yellow
        Me.panFarbe7.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe7.Location = New System.Drawing.Point(305, 213)
        Me.panFarbe7.Name = "panFarbe7"
        Me.panFarbe7.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe7.TabIndex = 14
        '
        'panFarbe8
        '
        Me.panFarbe8.BackColor = System.Drawing.Color.Yellow
        Me.panFarbe8.Controls.Add(Me.Panel4)
        Me.panFarbe8.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe8.Location = New System.Drawing.Point(305, 243)
        Me.panFarbe8.Name = "panFarbe8"
        Me.panFarbe8.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe8.TabIndex = 15
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Yellow
        Me.Panel4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel4.Location = New System.Drawing.Point(0, 23)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(23, 23)
        Me.Panel4.TabIndex = 16
        '
        'panFarbe9
        '
        Me.panFarbe9.BackColor = System.Drawing.Color.Yellow
        Me.panFarbe9.Controls.Add(Me.Panel6)
        Me.panFarbe9.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe9.Location = New System.Drawing.Point(305, 273)
        Me.panFarbe9.Name = "panFarbe9"
        Me.panFarbe9.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe9.TabIndex = 17
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Yellow
        Me.Panel6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel6.Location = New System.Drawing.Point(0, 23)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(23, 23)
        Me.Panel6.TabIndex = 16
        '
        'panFarbe10
        '
        Me.panFarbe10.BackColor = System.Drawing.Color.Yellow
        Me.panFarbe10.Controls.Add(Me.Panel8)
        Me.panFarbe10.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe10.Location = New System.Drawing.Point(305, 303)
        Me.panFarbe10.Name = "panFarbe10"
        Me.panFarbe10.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe10.TabIndex = 18
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Yellow
        Me.Panel8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel8.Location = New System.Drawing.Point(0, 23)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(23, 23)
        Me.Panel8.TabIndex = 16
        '
        'LabelLanguage13
        '
        Me.LabelLanguage13.BackColor = System.Drawing.Color.Transparent
        Me.LabelLanguage13.Location = New System.Drawing.Point(12, 332)
        Me.LabelLanguage13.Name = "LabelLanguage13"
        Me.LabelLanguage13.Size = New System.Drawing.Size(275, 23)
        Me.LabelLanguage13.TabIndex = 31
        Me.LabelLanguage13.Text = ""
        Me.LabelLanguage13.TextKey = Nothing
        '
        'panFarbe11
        '
        Me.panFarbe11.BackColor = System.Drawing.Color.Yellow
        Me.panFarbe11.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe11.Location = New System.Drawing.Point(305, 332)
        Me.panFarbe11.Name = "panFarbe11"
        Me.panFarbe11.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe11.TabIndex = 15
        '
        'FrmGarlerenLegende
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(342, 400)
        Me.Controls.Add(Me.panFarbe11)
        Me.Controls.Add(Me.LabelLanguage13)
        Me.Controls.Add(Me.panFarbe10)
        Me.Controls.Add(Me.panFarbe9)
        Me.Controls.Add(Me.labFarbe4)
        Me.Controls.Add(Me.labFarbe1)
        Me.Controls.Add(Me.panFarbe5)
        Me.Controls.Add(Me.panFarbe4)
        Me.Controls.Add(Me.panFarbe3)
        Me.Controls.Add(Me.panFarbe2)
        Me.Controls.Add(Me.panFarbe1)
        Me.Controls.Add(Me.LabelLanguage1)
        Me.Controls.Add(Me.LabelLanguage2)
        Me.Controls.Add(Me.LabelLanguage3)
        Me.Controls.Add(Me.LabelLanguage4)
        Me.Controls.Add(Me.LabelLanguage5)
        Me.Controls.Add(Me.LabelLanguage6)
        Me.Controls.Add(Me.LabelLanguage7)
        Me.Controls.Add(Me.LabelLanguage8)
        Me.Controls.Add(Me.LabelLanguage9)
        Me.Controls.Add(Me.LabelLanguage10)
        Me.Controls.Add(Me.LabelLanguage11)
        Me.Controls.Add(Me.panFarbe6)
        Me.Controls.Add(Me.panFarbe7)
        Me.Controls.Add(Me.panFarbe8)
        Me.Name = "FrmGarlerenLegende"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.panFarbe8, 0)
        Me.Controls.SetChildIndex(Me.panFarbe7, 0)
        Me.Controls.SetChildIndex(Me.panFarbe6, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage11, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage10, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage9, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage8, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage7, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage6, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage5, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage4, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage3, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage2, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage1, 0)
        Me.Controls.SetChildIndex(Me.panFarbe1, 0)
        Me.Controls.SetChildIndex(Me.panFarbe2, 0)
        Me.Controls.SetChildIndex(Me.panFarbe3, 0)
        Me.Controls.SetChildIndex(Me.panFarbe4, 0)
        Me.Controls.SetChildIndex(Me.panFarbe5, 0)
        Me.Controls.SetChildIndex(Me.labFarbe1, 0)
        Me.Controls.SetChildIndex(Me.labFarbe4, 0)
        Me.Controls.SetChildIndex(Me.panFarbe9, 0)
        Me.Controls.SetChildIndex(Me.panFarbe10, 0)
        Me.Controls.SetChildIndex(Me.LabelLanguage13, 0)
        Me.Controls.SetChildIndex(Me.panFarbe11, 0)
        Me.panFarbe8.ResumeLayout(False)
        Me.panFarbe9.ResumeLayout(False)
        Me.panFarbe10.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labFarbe4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labFarbe1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents panFarbe5 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe4 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe3 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe2 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe1 As System.Windows.Forms.Panel
    Friend WithEvents LabelLanguage1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage6 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage7 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage8 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage9 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage10 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelLanguage11 As Galnelio.Controls.LabelLanguage
    Friend WithEvents panFarbe6 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe7 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe8 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe9 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe10 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents LabelLanguage13 As Galnelio.Controls.LabelLanguage
    Friend WithEvents panFarbe11 As System.Windows.Forms.Panel
End Class
