<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAbout
    Inherits System.Windows.Forms.Form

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
        Me.labVersion = New System.Windows.Forms.Label()
        Me.labAdresse = New System.Windows.Forms.Label()
        Me.labKontakt = New Galnelio.Controls.Label()
        Me.SuspendLayout()
        '
        'labVersion
        '
        Me.labVersion.BackColor = System.Drawing.Color.Transparent
        Me.labVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.labVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labVersion.Location = New System.Drawing.Point(389, 280)
        Me.labVersion.Name = "labVersion"
        Me.labVersion.Size = New System.Drawing.Size(136, 44)
        Me.labVersion.TabIndex = 540
        Me.labVersion.Text = "{version}"
        Me.labVersion.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'labAdresse
        '
        Me.labAdresse.BackColor = System.Drawing.Color.Transparent
        Me.labAdresse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labAdresse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labAdresse.ForeColor = System.Drawing.Color.White
        Me.labAdresse.Location = New System.Drawing.Point(12, 333)
        Me.labAdresse.Name = "labAdresse"
        Me.labAdresse.Size = New System.Drawing.Size(513, 43)
        Me.labAdresse.TabIndex = 541
        Me.labAdresse.Text = "strVertriebAnschrift"
        Me.labAdresse.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labKontakt
        '
        Me.labKontakt.BackColor = System.Drawing.Color.Transparent
        Me.labKontakt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labKontakt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labKontakt.Location = New System.Drawing.Point(12, 112)
        Me.labKontakt.Name = "labKontakt"
        Me.labKontakt.Size = New System.Drawing.Size(513, 41)
        Me.labKontakt.TabIndex = 1
        Me.labKontakt.Text = "strSupportEMail"
        Me.labKontakt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'FrmAbout
        '
        Me.BackColor = System.Drawing.Color.Blue
        Me.BackgroundImage = Global.My.Resources.Resources.PVscoutClean
        Me.ClientSize = New System.Drawing.Size(537, 378)
        Me.Controls.Add(Me.labAdresse)
        Me.Controls.Add(Me.labVersion)
        Me.Controls.Add(Me.labKontakt)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAbout"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FrmAbout"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labKontakt As Galnelio.Controls.Label
    Friend WithEvents labVersion As System.Windows.Forms.Label
    Friend WithEvents labAdresse As System.Windows.Forms.Label
End Class
