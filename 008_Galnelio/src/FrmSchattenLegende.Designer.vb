<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSchattenLegende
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSchattenLegende))
        Me.labFarbe5 = New Galnelio.Controls.LabelLanguage
        Me.labFarbe4 = New Galnelio.Controls.LabelLanguage
        Me.labFarbe3 = New Galnelio.Controls.LabelLanguage
        Me.labFarbe2 = New Galnelio.Controls.LabelLanguage
        Me.labFarbe1 = New Galnelio.Controls.LabelLanguage
        Me.panFarbe5 = New System.Windows.Forms.Panel
        Me.panFarbe4 = New System.Windows.Forms.Panel
        Me.panFarbe3 = New System.Windows.Forms.Panel
        Me.panFarbe2 = New System.Windows.Forms.Panel
        Me.panFarbe1 = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(383, 183)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(494, 183)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(253, 181)
        '
        'labFarbe5
        '
        Me.labFarbe5.BackColor = System.Drawing.Color.Transparent
        Me.labFarbe5.Location = New System.Drawing.Point(12, 149)
        Me.labFarbe5.Name = "labFarbe5"
        Me.labFarbe5.Size = New System.Drawing.Size(556, 23)
        Me.labFarbe5.TabIndex = 19
        Me.labFarbe5.Text = "Farbe 5"
        Me.labFarbe5.TextKey = "VerschattungLegendeFarbe5"
        '
        'labFarbe4
        '
        Me.labFarbe4.BackColor = System.Drawing.Color.Transparent
        Me.labFarbe4.Location = New System.Drawing.Point(12, 120)
        Me.labFarbe4.Name = "labFarbe4"
        Me.labFarbe4.Size = New System.Drawing.Size(556, 23)
        Me.labFarbe4.TabIndex = 18
        Me.labFarbe4.Text = "Farbe 4"
        Me.labFarbe4.TextKey = "VerschattungLegendeFarbe4"
        '
        'labFarbe3
        '
        Me.labFarbe3.BackColor = System.Drawing.Color.Transparent
        Me.labFarbe3.Location = New System.Drawing.Point(12, 91)
        Me.labFarbe3.Name = "labFarbe3"
        Me.labFarbe3.Size = New System.Drawing.Size(556, 23)
        Me.labFarbe3.TabIndex = 17
        Me.labFarbe3.Text = "Farbe 3"
        Me.labFarbe3.TextKey = "VerschattungLegendeFarbe3"
        '
        'labFarbe2
        '
        Me.labFarbe2.BackColor = System.Drawing.Color.Transparent
        Me.labFarbe2.Location = New System.Drawing.Point(12, 62)
        Me.labFarbe2.Name = "labFarbe2"
        Me.labFarbe2.Size = New System.Drawing.Size(556, 23)
        Me.labFarbe2.TabIndex = 16
        Me.labFarbe2.Text = "Farbe 2"
        Me.labFarbe2.TextKey = "VerschattungLegendeFarbe2"
        '
        'labFarbe1
        '
        Me.labFarbe1.BackColor = System.Drawing.Color.Transparent
        Me.labFarbe1.Location = New System.Drawing.Point(12, 33)
        Me.labFarbe1.Name = "labFarbe1"
        Me.labFarbe1.Size = New System.Drawing.Size(556, 23)
        Me.labFarbe1.TabIndex = 15
        Me.labFarbe1.Text = "Farbe 1"
        Me.labFarbe1.TextKey = "VerschattungLegendeFarbe1"
        '
        'panFarbe5
        '
        Me.panFarbe5.BackColor = System.Drawing.Color.Yellow
        Me.panFarbe5.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe5.Location = New System.Drawing.Point(574, 149)
        Me.panFarbe5.Name = "panFarbe5"
        Me.panFarbe5.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe5.TabIndex = 12
        '
        'panFarbe4
        '
        Me.panFarbe4.BackColor = System.Drawing.Color.Green
        Me.panFarbe4.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe4.Location = New System.Drawing.Point(574, 120)
        Me.panFarbe4.Name = "panFarbe4"
        Me.panFarbe4.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe4.TabIndex = 11
        '
        'panFarbe3
        '
        Me.panFarbe3.BackColor = System.Drawing.Color.Blue
        Me.panFarbe3.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe3.Location = New System.Drawing.Point(574, 91)
        Me.panFarbe3.Name = "panFarbe3"
        Me.panFarbe3.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe3.TabIndex = 14
        '
        'panFarbe2
        '
        Me.panFarbe2.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.panFarbe2.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe2.Location = New System.Drawing.Point(574, 62)
        Me.panFarbe2.Name = "panFarbe2"
        Me.panFarbe2.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe2.TabIndex = 13
        '
        'panFarbe1
        '
        Me.panFarbe1.BackColor = System.Drawing.Color.Black
        Me.panFarbe1.Cursor = System.Windows.Forms.Cursors.Default
        Me.panFarbe1.Location = New System.Drawing.Point(574, 33)
        Me.panFarbe1.Name = "panFarbe1"
        Me.panFarbe1.Size = New System.Drawing.Size(23, 23)
        Me.panFarbe1.TabIndex = 10
        '
        'FrmSchattenLegende
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(609, 216)
        Me.Controls.Add(Me.panFarbe1)
        Me.Controls.Add(Me.panFarbe2)
        Me.Controls.Add(Me.panFarbe3)
        Me.Controls.Add(Me.panFarbe4)
        Me.Controls.Add(Me.panFarbe5)
        Me.Controls.Add(Me.labFarbe1)
        Me.Controls.Add(Me.labFarbe2)
        Me.Controls.Add(Me.labFarbe3)
        Me.Controls.Add(Me.labFarbe4)
        Me.Controls.Add(Me.labFarbe5)
        Me.Name = "FrmSchattenLegende"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.labFarbe5, 0)
        Me.Controls.SetChildIndex(Me.labFarbe4, 0)
        Me.Controls.SetChildIndex(Me.labFarbe3, 0)
        Me.Controls.SetChildIndex(Me.labFarbe2, 0)
        Me.Controls.SetChildIndex(Me.labFarbe1, 0)
        Me.Controls.SetChildIndex(Me.panFarbe5, 0)
        Me.Controls.SetChildIndex(Me.panFarbe4, 0)
        Me.Controls.SetChildIndex(Me.panFarbe3, 0)
        Me.Controls.SetChildIndex(Me.panFarbe2, 0)
        Me.Controls.SetChildIndex(Me.panFarbe1, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labFarbe5 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labFarbe4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labFarbe3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labFarbe2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labFarbe1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents panFarbe5 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe4 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe3 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe2 As System.Windows.Forms.Panel
    Friend WithEvents panFarbe1 As System.Windows.Forms.Panel
End Class
