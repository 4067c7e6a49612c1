<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStandortAT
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStandortAT))
        Me.pSchneelastzonenKarteAT = New Galnelio.Controls.PictureBox()
        Me.pWindlastzonenKarteAT = New Galnelio.Controls.PictureBox()
        Me.labAktuelleZone = New Galnelio.Controls.Label()
        Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten()
        Me.panDummyTop = New Galnelio.Controls.Panel()
        CType(Me.pSchneelastzonenKarteAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pWindlastzonenKarteAT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panDummyTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(252, 383)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(376, 383)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-154, -5)
        '
        'pSchneelastzonenKarteAT
        '
        Me.pSchneelastzonenKarteAT.BackgroundImage = CType(resources.GetObject("pSchneelastzonenKarteAT.BackgroundImage"), System.Drawing.Image)
        Me.pSchneelastzonenKarteAT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pSchneelastzonenKarteAT.Cursor = System.Windows.Forms.Cursors.Default
        Me.pSchneelastzonenKarteAT.Location = New System.Drawing.Point(20, 25)
        Me.pSchneelastzonenKarteAT.Name = "pSchneelastzonenKarteAT"
        Me.pSchneelastzonenKarteAT.Size = New System.Drawing.Size(460, 278)
        Me.pSchneelastzonenKarteAT.TabIndex = 3
        Me.pSchneelastzonenKarteAT.TabStop = False
        Me.pSchneelastzonenKarteAT.Visible = False
        '
        'pWindlastzonenKarteAT
        '
        Me.pWindlastzonenKarteAT.BackgroundImage = CType(resources.GetObject("pWindlastzonenKarteAT.BackgroundImage"), System.Drawing.Image)
        Me.pWindlastzonenKarteAT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pWindlastzonenKarteAT.Location = New System.Drawing.Point(20, 25)
        Me.pWindlastzonenKarteAT.Name = "pWindlastzonenKarteAT"
        Me.pWindlastzonenKarteAT.Size = New System.Drawing.Size(460, 278)
        Me.pWindlastzonenKarteAT.TabIndex = 3
        Me.pWindlastzonenKarteAT.TabStop = False
        Me.pWindlastzonenKarteAT.Visible = False
        '
        'labAktuelleZone
        '
        Me.labAktuelleZone.BackColor = System.Drawing.Color.Transparent
        Me.labAktuelleZone.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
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
        Me.panDummyTop.Backcolor = System.Drawing.Color.Transparent
        Me.panDummyTop.Backcolor = System.Drawing.Color.Transparent
        Me.panDummyTop.Controls.Add(Me.pSchneelastzonenKarteAT)
        Me.panDummyTop.Controls.Add(Me.pWindlastzonenKarteAT)
        Me.panDummyTop.Location = New System.Drawing.Point(0, 67)
        Me.panDummyTop.Name = "panDummyTop"
        Me.panDummyTop.Size = New System.Drawing.Size(498, 355)
        Me.panDummyTop.TabIndex = 29
        '
        'FrmStandortAT
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(491, 416)
        Me.Controls.Add(Me.labAktuelleZone)
        Me.Controls.Add(Me.userRegisterkarten)
        Me.Controls.Add(Me.panDummyTop)
        Me.Name = "FrmStandortAT"
        Me.Controls.SetChildIndex(Me.panDummyTop, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.userRegisterkarten, 0)
        Me.Controls.SetChildIndex(Me.labAktuelleZone, 0)
        CType(Me.pSchneelastzonenKarteAT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pWindlastzonenKarteAT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDummyTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pSchneelastzonenKarteAT As Galnelio.Controls.PictureBox
    Friend WithEvents labAktuelleZone As Galnelio.Controls.Label
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents pWindlastzonenKarteAT As Galnelio.Controls.PictureBox
    Friend WithEvents panDummyTop As Galnelio.Controls.Panel
End Class
