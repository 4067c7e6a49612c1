Namespace Galnelio.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserBanner
    Inherits System.Windows.Forms.UserControl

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
        Me.picLogo = New System.Windows.Forms.PictureBox()
        Me.picLogoMiddle = New System.Windows.Forms.PictureBox()
        Me.picLogoRight = New System.Windows.Forms.PictureBox()
        Me.panAktivierung = New Galnelio.Controls.Panel()
        Me.labAktivierungstext = New Galnelio.Controls.LabelLanguage()
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogoMiddle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picLogoRight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panAktivierung.SuspendLayout()
        Me.SuspendLayout()
        '
        'picLogo
        '
        Me.picLogo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picLogo.BackColor = System.Drawing.Color.Transparent
        Me.picLogo.Image = Global.My.Resources.Resources.PVscoutLogo
        Me.picLogo.Location = New System.Drawing.Point(0, 0)
        Me.picLogo.Name = "picLogo"
        Me.picLogo.Size = New System.Drawing.Size(220, 50)
        Me.picLogo.TabIndex = 0
        Me.picLogo.TabStop = False
        '
        'picLogoMiddle
        '
        Me.picLogoMiddle.BackColor = System.Drawing.Color.Transparent
        Me.picLogoMiddle.Dock = System.Windows.Forms.DockStyle.Fill
        Me.picLogoMiddle.Location = New System.Drawing.Point(0, 0)
        Me.picLogoMiddle.Name = "picLogoMiddle"
        Me.picLogoMiddle.Size = New System.Drawing.Size(2000, 50)
        Me.picLogoMiddle.TabIndex = 4
        Me.picLogoMiddle.TabStop = False
        Me.picLogoMiddle.Visible = False
        '
        'picLogoRight
        '
        Me.picLogoRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.picLogoRight.BackColor = System.Drawing.Color.Transparent
        Me.picLogoRight.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picLogoRight.Location = New System.Drawing.Point(1710, 0)
        Me.picLogoRight.Name = "picLogoRight"
        Me.picLogoRight.Size = New System.Drawing.Size(290, 50)
        Me.picLogoRight.TabIndex = 5
        Me.picLogoRight.TabStop = False
        Me.picLogoRight.Visible = False
        '
        'panAktivierung
        '
        Me.panAktivierung.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panAktivierung.Backcolor = System.Drawing.Color.Transparent
        Me.panAktivierung.Backcolor = System.Drawing.Color.Transparent
        Me.panAktivierung.Controls.Add(Me.labAktivierungstext)
        Me.panAktivierung.Location = New System.Drawing.Point(1780, 9)
        Me.panAktivierung.Name = "panAktivierung"
        Me.panAktivierung.Size = New System.Drawing.Size(157, 32)
        Me.panAktivierung.TabIndex = 3
        Me.panAktivierung.Visible = False
        '
        'labAktivierungstext
        '
        Me.labAktivierungstext.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labAktivierungstext.BackColor = System.Drawing.Color.Transparent
        Me.labAktivierungstext.Forecolor = System.Drawing.Color.Black
        Me.labAktivierungstext.Forecolor = System.Drawing.Color.Black
        Me.labAktivierungstext.Image = Global.My.Resources.Resources.AktivierungsButtonMelvato
        Me.labAktivierungstext.Location = New System.Drawing.Point(0, 0)
        Me.labAktivierungstext.Name = "labAktivierungstext"
        Me.labAktivierungstext.Size = New System.Drawing.Size(157, 32)
        Me.labAktivierungstext.TabIndex = 2
        Me.labAktivierungstext.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.labAktivierungstext.TextKey = Nothing
        '
        'UserBanner
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(53, Byte), Integer), CType(CType(117, Byte), Integer))
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.picLogo)
        Me.Controls.Add(Me.panAktivierung)
        Me.Controls.Add(Me.picLogoRight)
        Me.Controls.Add(Me.picLogoMiddle)
        Me.Location = New System.Drawing.Point(0, 22)
        Me.Margin = New System.Windows.Forms.Padding(0)
        Me.MinimumSize = New System.Drawing.Size(884, 10)
        Me.Name = "UserBanner"
        Me.Size = New System.Drawing.Size(2000, 50)
        CType(Me.picLogo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogoMiddle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picLogoRight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panAktivierung.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents picLogo As System.Windows.Forms.PictureBox
    Friend WithEvents panAktivierung As Galnelio.Controls.Panel
    Friend WithEvents labAktivierungstext As Galnelio.Controls.LabelLanguage
    Friend WithEvents picLogoMiddle As System.Windows.Forms.PictureBox
    Friend WithEvents picLogoRight As System.Windows.Forms.PictureBox

End Class
End Namespace
