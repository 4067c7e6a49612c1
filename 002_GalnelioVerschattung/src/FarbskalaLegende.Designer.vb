<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FarbskalaLegende
    Inherits System.Windows.Forms.UserControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FarbskalaLegende))
        Me.labMin = New System.Windows.Forms.Label()
        Me.labMidle = New System.Windows.Forms.Label()
        Me.labMax = New System.Windows.Forms.Label()
        Me.labTitle = New System.Windows.Forms.Label()
        Me.labTime = New System.Windows.Forms.Label()
        Me.Farbskala1 = New Farbskala()
        Me.SuspendLayout()
        '
        'labMin
        '
        Me.labMin.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.labMin.BackColor = System.Drawing.Color.White
        Me.labMin.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labMin.Location = New System.Drawing.Point(0, 26)
        Me.labMin.Name = "labMin"
        Me.labMin.Size = New System.Drawing.Size(54, 14)
        Me.labMin.TabIndex = 0
        Me.labMin.Text = "10"
        '
        'labMidle
        '
        Me.labMidle.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.labMidle.BackColor = System.Drawing.Color.White
        Me.labMidle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labMidle.Location = New System.Drawing.Point(177, 26)
        Me.labMidle.Name = "labMidle"
        Me.labMidle.Size = New System.Drawing.Size(54, 14)
        Me.labMidle.TabIndex = 1
        Me.labMidle.Text = "20"
        Me.labMidle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'labMax
        '
        Me.labMax.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labMax.BackColor = System.Drawing.Color.White
        Me.labMax.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labMax.Location = New System.Drawing.Point(351, 26)
        Me.labMax.Name = "labMax"
        Me.labMax.Size = New System.Drawing.Size(54, 14)
        Me.labMax.TabIndex = 2
        Me.labMax.Text = "30"
        Me.labMax.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'labTitle
        '
        Me.labTitle.BackColor = System.Drawing.Color.White
        Me.labTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.labTitle.Location = New System.Drawing.Point(0, 0)
        Me.labTitle.Name = "labTitle"
        Me.labTitle.Size = New System.Drawing.Size(198, 14)
        Me.labTitle.TabIndex = 4
        Me.labTitle.Text = "Titel"
        '
        'labTime
        '
        Me.labTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labTime.BackColor = System.Drawing.Color.White
        Me.labTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.labTime.Location = New System.Drawing.Point(204, 0)
        Me.labTime.Name = "labTime"
        Me.labTime.Size = New System.Drawing.Size(201, 14)
        Me.labTime.TabIndex = 5
        Me.labTime.Text = "Zeit"
        Me.labTime.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Farbskala1
        '
        Me.Farbskala1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Farbskala1.BackgroundImage = CType(resources.GetObject("Farbskala1.BackgroundImage"), System.Drawing.Image)
        Me.Farbskala1.Location = New System.Drawing.Point(0, 16)
        Me.Farbskala1.MinimumSize = New System.Drawing.Size(90, 1)
        Me.Farbskala1.Name = "Farbskala1"
        Me.Farbskala1.Size = New System.Drawing.Size(405, 10)
        Me.Farbskala1.TabIndex = 3
        '
        'FarbskalaLegende
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.labTime)
        Me.Controls.Add(Me.labTitle)
        Me.Controls.Add(Me.Farbskala1)
        Me.Controls.Add(Me.labMax)
        Me.Controls.Add(Me.labMidle)
        Me.Controls.Add(Me.labMin)
        Me.MinimumSize = New System.Drawing.Size(165, 26)
        Me.Name = "FarbskalaLegende"
        Me.Size = New System.Drawing.Size(405, 39)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labMin As System.Windows.Forms.Label
    Friend WithEvents labMidle As System.Windows.Forms.Label
    Friend WithEvents labMax As System.Windows.Forms.Label
    Friend WithEvents Farbskala1 As Galnelio.Verschattung.Farbskala
    Friend WithEvents labTitle As System.Windows.Forms.Label
    Friend WithEvents labTime As System.Windows.Forms.Label

End Class
