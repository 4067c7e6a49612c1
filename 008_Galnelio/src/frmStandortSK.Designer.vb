<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStandortSK
    Inherits FrmBase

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

    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStandortSK))
        Me.pSchneelastzonenKarteSK = New Galnelio.Controls.PictureBox
        Me.pWindlastzonenKarteSK = New Galnelio.Controls.PictureBox
        Me.labAktuelleZone = New Galnelio.Controls.Label
        Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten
        Me.panDummyTop = New Galnelio.Controls.Panel
        CType(Me.pSchneelastzonenKarteSK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pWindlastzonenKarteSK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panDummyTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(252, 528)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(376, 528)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-154, 140)
        '
        'pSchneelastzonenKarteSK
        '
        Me.pSchneelastzonenKarteSK.BackgroundImage = CType(resources.GetObject("pSchneelastzonenKarteSK.BackgroundImage"), System.Drawing.Image)
        Me.pSchneelastzonenKarteSK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pSchneelastzonenKarteSK.Cursor = System.Windows.Forms.Cursors.Default
        Me.pSchneelastzonenKarteSK.Location = New System.Drawing.Point(20, 25)
        Me.pSchneelastzonenKarteSK.Name = "pSchneelastzonenKarteSK"
        Me.pSchneelastzonenKarteSK.Size = New System.Drawing.Size(460, 430)
        Me.pSchneelastzonenKarteSK.TabIndex = 3
        Me.pSchneelastzonenKarteSK.TabStop = False
        Me.pSchneelastzonenKarteSK.Visible = False
        '
        'pWindlastzonenKarteSK
        '
        Me.pWindlastzonenKarteSK.BackgroundImage = CType(resources.GetObject("pWindlastzonenKarteSK.BackgroundImage"), System.Drawing.Image)
        Me.pWindlastzonenKarteSK.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pWindlastzonenKarteSK.Location = New System.Drawing.Point(21, 25)
        Me.pWindlastzonenKarteSK.Name = "pWindlastzonenKarteSK"
        Me.pWindlastzonenKarteSK.Size = New System.Drawing.Size(460, 430)
        Me.pWindlastzonenKarteSK.TabIndex = 3
        Me.pWindlastzonenKarteSK.TabStop = False
        Me.pWindlastzonenKarteSK.Visible = False
        '
        'labAktuelleZone
        '
        Me.labAktuelleZone.BackColor = System.Drawing.Color.Transparent
        Me.labAktuelleZone.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!)
        Me.labAktuelleZone.ForeColor = System.Drawing.Color.Black
        Me.labAktuelleZone.Location = New System.Drawing.Point(300, 40)
        Me.labAktuelleZone.Name = "labAktuelleZone"
        Me.labAktuelleZone.Size = New System.Drawing.Size(207, 23)
        Me.labAktuelleZone.TabIndex = 27
        Me.labAktuelleZone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'userRegisterkarten
        '
        Me.userRegisterkarten.AllowDrop = True
        Me.userRegisterkarten.BackgroundImage = CType(resources.GetObject("userRegisterkarten.BackgroundImage"), System.Drawing.Image)
        Me.userRegisterkarten.Location = New System.Drawing.Point(0, 35)
        Me.userRegisterkarten.MinimumSize = New System.Drawing.Size(300, 30)
        Me.userRegisterkarten.Name = "userRegisterkarten"
        Me.userRegisterkarten.ParentPanel = Me.panDummyTop
        Me.userRegisterkarten.SelectedID = Nothing
        Me.userRegisterkarten.Size = New System.Drawing.Size(722, 37)
        Me.userRegisterkarten.TabIndex = 28
        Me.userRegisterkarten.TextKey = Nothing
        Me.userRegisterkarten.WithoutTextBG = System.Drawing.Color.Empty
        '
        'panDummyTop
        '
        Me.panDummyTop.BackColor = System.Drawing.Color.Transparent
        Me.panDummyTop.Backcolor = System.Drawing.Color.Transparent
        Me.panDummyTop.Controls.Add(Me.pWindlastzonenKarteSK)
        Me.panDummyTop.Controls.Add(Me.pSchneelastzonenKarteSK)
        Me.panDummyTop.Location = New System.Drawing.Point(0, 67)
        Me.panDummyTop.Name = "panDummyTop"
        Me.panDummyTop.Size = New System.Drawing.Size(498, 496)
        Me.panDummyTop.TabIndex = 29
        '
        'FrmStandortSK
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(491, 561)
        Me.Controls.Add(Me.labAktuelleZone)
        Me.Controls.Add(Me.userRegisterkarten)
        Me.Controls.Add(Me.panDummyTop)
        Me.Name = "FrmStandortSK"
        Me.Controls.SetChildIndex(Me.panDummyTop, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.userRegisterkarten, 0)
        Me.Controls.SetChildIndex(Me.labAktuelleZone, 0)
        CType(Me.pSchneelastzonenKarteSK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pWindlastzonenKarteSK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDummyTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pSchneelastzonenKarteSK As Galnelio.Controls.PictureBox
    Friend WithEvents labAktuelleZone As Galnelio.Controls.Label
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents pWindlastzonenKarteSK As Galnelio.Controls.PictureBox
    Friend WithEvents panDummyTop As Galnelio.Controls.Panel
End Class
