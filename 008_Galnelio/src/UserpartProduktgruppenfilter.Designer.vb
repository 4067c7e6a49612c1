<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserpartProduktgruppenfilter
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
        Me.cbArtikelgruppenfilter = New Galnelio.Controls.ComboBoxLanguage()
        Me.labArtikelgruppenfilter = New Galnelio.Controls.LabelLanguage()
        Me.SuspendLayout()
        '
        'cbArtikelgruppenfilter
        '
        Me.cbArtikelgruppenfilter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbArtikelgruppenfilter.FormattingEnabled = True
        Me.cbArtikelgruppenfilter.Location = New System.Drawing.Point(175, 3)
        Me.cbArtikelgruppenfilter.Name = ""
        Me.cbArtikelgruppenfilter.Size = New System.Drawing.Size(153, 22)
        Me.cbArtikelgruppenfilter.Sorted = True
        Me.cbArtikelgruppenfilter.TabIndex = 0
        '
        'labArtikelgruppenfilter
        '
        Me.labArtikelgruppenfilter.AutoSize = True
        Me.labArtikelgruppenfilter.BackColor = System.Drawing.Color.Transparent
        Me.labArtikelgruppenfilter.Location = New System.Drawing.Point(3, 6)
        Me.labArtikelgruppenfilter.Name = ""
        Me.labArtikelgruppenfilter.Size = New System.Drawing.Size(102, 14)
        Me.labArtikelgruppenfilter.TabIndex = 1
        Me.labArtikelgruppenfilter.Text = "?Artikelgruppe"
        Me.labArtikelgruppenfilter.TextKey = "?Artikelgruppe"
        '
        'UserpartProduktgruppenfilter
        '
        Me.Controls.Add(Me.labArtikelgruppenfilter)
        Me.Controls.Add(Me.cbArtikelgruppenfilter)
        Me.Name = "UserpartProduktgruppenfilter"
        Me.Size = New System.Drawing.Size(330, 28)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cbArtikelgruppenfilter As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labArtikelgruppenfilter As Galnelio.Controls.LabelLanguage

End Class
