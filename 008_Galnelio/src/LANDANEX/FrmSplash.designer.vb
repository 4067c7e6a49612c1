Namespace LANDANEX
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSplash
    Inherits Galnelio.Forms.FrmSplash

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSplash))
        Me.labVersion = New System.Windows.Forms.Label()
        Me.labAdresse = New System.Windows.Forms.Label()
        Me.labKontakt = New Galnelio.Controls.Label()
        Me.SuspendLayout()
        '
        'labProgrammName
        '
        Me.labProgrammName.BackColor = System.Drawing.Color.Transparent
        Me.labProgrammName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold)
        Me.labProgrammName.Location = New System.Drawing.Point(17, 12)
        Me.labProgrammName.Text = "VERSION"
        Me.labProgrammName.Visible = False
        '
        'labProgrammVersion
        '
        Me.labProgrammVersion.BackColor = System.Drawing.Color.Transparent
        Me.labProgrammVersion.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labProgrammVersion.ForeColor = System.Drawing.Color.White
        Me.labProgrammVersion.Location = New System.Drawing.Point(18, 57)
        Me.labProgrammVersion.Size = New System.Drawing.Size(137, 15)
        Me.labProgrammVersion.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'labProgrammCopyright
        '
        Me.labProgrammCopyright.Location = New System.Drawing.Point(18, 34)
        Me.labProgrammCopyright.Visible = False
        '
        'proBarLadevorgang
        '
        Me.proBarLadevorgang.Location = New System.Drawing.Point(29, 240)
        Me.proBarLadevorgang.Size = New System.Drawing.Size(241, 23)
        '
        'labVersion
        '
        Me.labVersion.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labVersion.BackColor = System.Drawing.Color.Transparent
        Me.labVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.labVersion.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labVersion.ForeColor = System.Drawing.Color.White
        Me.labVersion.Location = New System.Drawing.Point(396, 344)
        Me.labVersion.Name = "labVersion"
        Me.labVersion.Size = New System.Drawing.Size(137, 30)
        Me.labVersion.TabIndex = 540
        Me.labVersion.Text = "Version: 1.7.1416.14304"
        Me.labVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'labAdresse
        '
        Me.labAdresse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labAdresse.BackColor = System.Drawing.Color.Transparent
        Me.labAdresse.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labAdresse.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labAdresse.ForeColor = System.Drawing.Color.White
        Me.labAdresse.Location = New System.Drawing.Point(30, 344)
        Me.labAdresse.Name = "labAdresse"
        Me.labAdresse.Size = New System.Drawing.Size(366, 30)
        Me.labAdresse.TabIndex = 541
        Me.labAdresse.Text = "Musterfirma GbR - Musterweg 1 - 12345 Musterstadt "
        Me.labAdresse.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labKontakt
        '
        Me.labKontakt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labKontakt.BackColor = System.Drawing.Color.Transparent
        Me.labKontakt.Cursor = System.Windows.Forms.Cursors.Hand
        Me.labKontakt.Font = New System.Drawing.Font("Arial", 8.0!)
        Me.labKontakt.ForeColor = System.Drawing.Color.Black
        Me.labKontakt.Location = New System.Drawing.Point(27, 285)
        Me.labKontakt.Name = "labKontakt"
        Me.labKontakt.Size = New System.Drawing.Size(286, 26)
        Me.labKontakt.TabIndex = 1
        Me.labKontakt.Text = "Support: 01234-567890"
        Me.labKontakt.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.labKontakt.UseCompatibleTextRendering = True
        Me.labKontakt.Visible = False
        '
        'FrmSplash
        '
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.ClientSize = New System.Drawing.Size(538, 380)
        Me.Controls.Add(Me.labAdresse)
        Me.Controls.Add(Me.labVersion)
        Me.Controls.Add(Me.labKontakt)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmSplash"
        Me.ShowIcon = False
        Me.Text = "FrmSplash"
        Me.Controls.SetChildIndex(Me.labProgrammName, 0)
        Me.Controls.SetChildIndex(Me.labProgrammVersion, 0)
        Me.Controls.SetChildIndex(Me.labProgrammCopyright, 0)
        Me.Controls.SetChildIndex(Me.proBarLadevorgang, 0)
        Me.Controls.SetChildIndex(Me.labKontakt, 0)
        Me.Controls.SetChildIndex(Me.labVersion, 0)
        Me.Controls.SetChildIndex(Me.labAdresse, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labKontakt As Galnelio.Controls.Label
    Friend WithEvents labVersion As System.Windows.Forms.Label
    Friend WithEvents labAdresse As System.Windows.Forms.Label
End Class
End Namespace
