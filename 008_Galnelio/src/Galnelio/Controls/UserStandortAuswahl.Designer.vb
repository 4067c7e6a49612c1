Namespace Galnelio.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserStandortAuswahl
    Inherits System.Windows.Forms.UserControl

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
    Private Sub InitializeComponent()
        Me.comboOrt = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboLand = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboRegion = New Galnelio.Controls.ComboBoxLanguage()
        Me.labLand = New Galnelio.Controls.LabelLanguage()
        Me.labRegion = New Galnelio.Controls.LabelLanguage()
        Me.labOrt = New Galnelio.Controls.LabelLanguage()
        Me.labKontinent = New Galnelio.Controls.LabelLanguage()
        Me.comboKontinent = New Galnelio.Controls.ComboBoxLanguage()
        Me.labLieferant = New Galnelio.Controls.LabelLanguage()
        Me.comboLieferant = New Galnelio.Controls.ComboBoxLanguage()
        Me.SuspendLayout()
        '
        'comboOrt
        '
        Me.comboOrt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboOrt.DropDownWidth = 200
        Me.comboOrt.Location = New System.Drawing.Point(129, 78)
        Me.comboOrt.Name = "comboOrt"
        Me.comboOrt.Size = New System.Drawing.Size(200, 23)
        Me.comboOrt.Sorted = True
        Me.comboOrt.TabIndex = 3
        Me.comboOrt.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboOrt.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        '
        'comboLand
        '
        Me.comboLand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLand.DropDownWidth = 200
        Me.comboLand.Location = New System.Drawing.Point(129, 26)
        Me.comboLand.Name = "comboLand"
        Me.comboLand.Size = New System.Drawing.Size(200, 23)
        Me.comboLand.Sorted = True
        Me.comboLand.TabIndex = 1
        Me.comboLand.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboLand.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        '
        'comboRegion
        '
        Me.comboRegion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboRegion.DropDownWidth = 200
        Me.comboRegion.Location = New System.Drawing.Point(129, 52)
        Me.comboRegion.Name = "comboRegion"
        Me.comboRegion.Size = New System.Drawing.Size(200, 23)
        Me.comboRegion.Sorted = True
        Me.comboRegion.TabIndex = 2
        Me.comboRegion.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboRegion.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        '
        'labLand
        '
        Me.labLand.BackColor = System.Drawing.Color.Transparent
        Me.labLand.Location = New System.Drawing.Point(0, 26)
        Me.labLand.Name = "labLand"
        Me.labLand.Size = New System.Drawing.Size(100, 23)
        Me.labLand.TabIndex = 6
        Me.labLand.Text = ""
        Me.labLand.TextKey = ""
        '
        'labRegion
        '
        Me.labRegion.BackColor = System.Drawing.Color.Transparent
        Me.labRegion.Location = New System.Drawing.Point(0, 52)
        Me.labRegion.Name = "labRegion"
        Me.labRegion.Size = New System.Drawing.Size(100, 23)
        Me.labRegion.TabIndex = 7
        Me.labRegion.Text = ""
        Me.labRegion.TextKey = ""
        '
        'labOrt
        '
        Me.labOrt.BackColor = System.Drawing.Color.Transparent
        Me.labOrt.Location = New System.Drawing.Point(0, 78)
        Me.labOrt.Name = "labOrt"
        Me.labOrt.Size = New System.Drawing.Size(100, 23)
        Me.labOrt.TabIndex = 8
        Me.labOrt.Text = ""
        Me.labOrt.TextKey = ""
        '
        'labKontinent
        '
        Me.labKontinent.BackColor = System.Drawing.Color.Transparent
        Me.labKontinent.Location = New System.Drawing.Point(0, 0)
        Me.labKontinent.Name = "labKontinent"
        Me.labKontinent.Size = New System.Drawing.Size(100, 23)
        Me.labKontinent.TabIndex = 9
        Me.labKontinent.Text = ""
        Me.labKontinent.TextKey = ""
        '
        'comboKontinent
        '
        Me.comboKontinent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboKontinent.DropDownWidth = 200
        Me.comboKontinent.Location = New System.Drawing.Point(129, 0)
        Me.comboKontinent.Name = "comboKontinent"
        Me.comboKontinent.Size = New System.Drawing.Size(200, 23)
        Me.comboKontinent.Sorted = True
        Me.comboKontinent.TabIndex = 0
        Me.comboKontinent.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboKontinent.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        '
        'labLieferant
        '
        Me.labLieferant.BackColor = System.Drawing.Color.Transparent
        Me.labLieferant.Location = New System.Drawing.Point(0, 104)
        Me.labLieferant.Name = "labLieferant"
        Me.labLieferant.Size = New System.Drawing.Size(100, 23)
        Me.labLieferant.TabIndex = 11
        Me.labLieferant.Text = ""
        Me.labLieferant.TextKey = ""
        '
        'comboLieferant
        '
        Me.comboLieferant.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.comboLieferant.DropDownWidth = 200
        Me.comboLieferant.Location = New System.Drawing.Point(129, 104)
        Me.comboLieferant.Name = "comboLieferant"
        Me.comboLieferant.Size = New System.Drawing.Size(200, 23)
        Me.comboLieferant.Sorted = True
        Me.comboLieferant.TabIndex = 10
        Me.comboLieferant.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.comboLieferant.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Append
        '
        'UserStandortAuswahl
        '
        Me.Controls.Add(Me.labLieferant)
        Me.Controls.Add(Me.comboLieferant)
        Me.Controls.Add(Me.comboKontinent)
        Me.Controls.Add(Me.labKontinent)
        Me.Controls.Add(Me.labOrt)
        Me.Controls.Add(Me.labRegion)
        Me.Controls.Add(Me.labLand)
        Me.Controls.Add(Me.comboOrt)
        Me.Controls.Add(Me.comboLand)
        Me.Controls.Add(Me.comboRegion)
        Me.Name = "StandortAuswahl"
        Me.Size = New System.Drawing.Size(340, 156)
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents comboOrt As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboLand As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboRegion As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labLand As Galnelio.Controls.LabelLanguage
    Friend WithEvents labRegion As Galnelio.Controls.LabelLanguage
    Friend WithEvents labOrt As Galnelio.Controls.LabelLanguage
    Friend WithEvents labKontinent As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboKontinent As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labLieferant As Galnelio.Controls.LabelLanguage
    Friend WithEvents comboLieferant As Galnelio.Controls.ComboBoxLanguage

End Class
End Namespace
