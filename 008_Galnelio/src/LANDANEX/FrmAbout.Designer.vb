Namespace LANDANEX
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAbout
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAbout))
        Me.labVersion = New System.Windows.Forms.Label()
        Me.labAdresse = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'labVersion
        '
        Me.labVersion.BackColor = System.Drawing.Color.Transparent
        Me.labVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.labVersion.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.labVersion.ForeColor = System.Drawing.Color.White
        Me.labVersion.Location = New System.Drawing.Point(396, 344)
        Me.labVersion.Name = "labVersion"
        Me.labVersion.Size = New System.Drawing.Size(137, 30)
        Me.labVersion.TabIndex = 540
        Me.labVersion.Text = ""
        Me.labVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labAdresse
        '
        Me.labAdresse.BackColor = System.Drawing.Color.Transparent
        Me.labAdresse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labAdresse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labAdresse.ForeColor = System.Drawing.Color.White
        Me.labAdresse.Location = New System.Drawing.Point(30, 344)
        Me.labAdresse.Name = "labAdresse"
        Me.labAdresse.Size = New System.Drawing.Size(366, 28)
        Me.labAdresse.TabIndex = 541
        Me.labAdresse.Text = ""
        Me.labAdresse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FrmAbout
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(538, 380)
        Me.Controls.Add(Me.labAdresse)
        Me.Controls.Add(Me.labVersion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAbout"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FrmAbout"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labVersion As System.Windows.Forms.Label
    Friend WithEvents labAdresse As System.Windows.Forms.Label
End Class
End Namespace
