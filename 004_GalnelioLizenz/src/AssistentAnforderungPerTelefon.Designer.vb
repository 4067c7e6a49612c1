<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AssistentAnforderungPerTelefon
    Inherits AssistentBase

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
        Me.tbTelefon = New System.Windows.Forms.TextBox()
        Me.labTelefon = New System.Windows.Forms.Label()
        Me.tbSeriennummer = New System.Windows.Forms.TextBox()
        Me.labSeriennummer = New System.Windows.Forms.Label()
        Me.tbTelefonnummerKosten = New System.Windows.Forms.Label()
        Me.labSeriennummerMuster = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'tbTelefon
        '
        Me.tbTelefon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbTelefon.Location = New System.Drawing.Point(8, 144)
        Me.tbTelefon.Name = "tbTelefon"
        Me.tbTelefon.ReadOnly = True
        Me.tbTelefon.Size = New System.Drawing.Size(411, 20)
        Me.tbTelefon.TabIndex = 28
        '
        'labTelefon
        '
        Me.labTelefon.Location = New System.Drawing.Point(8, 106)
        Me.labTelefon.Name = "labTelefon"
        Me.labTelefon.Size = New System.Drawing.Size(411, 35)
        Me.labTelefon.TabIndex = 27
        Me.labTelefon.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbSeriennummer
        '
        Me.tbSeriennummer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbSeriennummer.Location = New System.Drawing.Point(8, 67)
        Me.tbSeriennummer.Margin = New System.Windows.Forms.Padding(3, 3, 8, 3)
        Me.tbSeriennummer.Name = "tbSeriennummer"
        Me.tbSeriennummer.Size = New System.Drawing.Size(411, 20)
        Me.tbSeriennummer.TabIndex = 30
        '
        'labSeriennummer
        '
        Me.labSeriennummer.Location = New System.Drawing.Point(8, 44)
        Me.labSeriennummer.Name = "labSeriennummer"
        Me.labSeriennummer.Size = New System.Drawing.Size(411, 20)
        Me.labSeriennummer.TabIndex = 29
        Me.labSeriennummer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbTelefonnummerKosten
        '
        Me.tbTelefonnummerKosten.Location = New System.Drawing.Point(8, 168)
        Me.tbTelefonnummerKosten.Name = "tbTelefonnummerKosten"
        Me.tbTelefonnummerKosten.Size = New System.Drawing.Size(411, 20)
        Me.tbTelefonnummerKosten.TabIndex = 31
        Me.tbTelefonnummerKosten.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labSeriennummerMuster
        '
        Me.labSeriennummerMuster.Location = New System.Drawing.Point(8, 89)
        Me.labSeriennummerMuster.Name = "labSeriennummerMuster"
        Me.labSeriennummerMuster.Size = New System.Drawing.Size(411, 20)
        Me.labSeriennummerMuster.TabIndex = 32
        '
        'AssistentAnforderungPerTelefon
        '
        Me.Controls.Add(Me.labSeriennummerMuster)
        Me.Controls.Add(Me.tbTelefonnummerKosten)
        Me.Controls.Add(Me.tbSeriennummer)
        Me.Controls.Add(Me.labSeriennummer)
        Me.Controls.Add(Me.tbTelefon)
        Me.Controls.Add(Me.labTelefon)
        Me.Name = "AssistentAnforderungPerTelefon"
        Me.Controls.SetChildIndex(Me.labTelefon, 0)
        Me.Controls.SetChildIndex(Me.tbTelefon, 0)
        Me.Controls.SetChildIndex(Me.labSeriennummer, 0)
        Me.Controls.SetChildIndex(Me.tbSeriennummer, 0)
        Me.Controls.SetChildIndex(Me.tbTelefonnummerKosten, 0)
        Me.Controls.SetChildIndex(Me.labSeriennummerMuster, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbTelefon As System.Windows.Forms.TextBox
    Friend WithEvents labTelefon As System.Windows.Forms.Label
    Friend WithEvents tbSeriennummer As System.Windows.Forms.TextBox
    Friend WithEvents labSeriennummer As System.Windows.Forms.Label
    Friend WithEvents tbTelefonnummerKosten As System.Windows.Forms.Label
    Friend WithEvents labSeriennummerMuster As System.Windows.Forms.Label

End Class
