<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStandortGR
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStandortGR))
        Me.pSchneelastzonenKarteGR = New Galnelio.Controls.PictureBox()
        Me.pWindlastzonenKarteGR = New Galnelio.Controls.PictureBox()
        Me.labAktuelleZone = New Galnelio.Controls.Label()
        Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten()
        Me.panDummyTop = New Galnelio.Controls.Panel()
        CType(Me.pSchneelastzonenKarteGR, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pWindlastzonenKarteGR, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panDummyTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(252, 626)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(376, 626)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-154, 238)
        '
        'pSchneelastzonenKarteGR
        '
        Me.pSchneelastzonenKarteGR.BackgroundImage = CType(resources.GetObject("pSchneelastzonenKarteGR.BackgroundImage"), System.Drawing.Image)
        Me.pSchneelastzonenKarteGR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pSchneelastzonenKarteGR.Cursor = System.Windows.Forms.Cursors.Default
        Me.pSchneelastzonenKarteGR.Location = New System.Drawing.Point(20, 25)
        Me.pSchneelastzonenKarteGR.Name = "pSchneelastzonenKarteGR"
        Me.pSchneelastzonenKarteGR.Size = New System.Drawing.Size(460, 528)
        Me.pSchneelastzonenKarteGR.TabIndex = 3
        Me.pSchneelastzonenKarteGR.TabStop = False
        Me.pSchneelastzonenKarteGR.Visible = False
        '
        'pWindlastzonenKarteGR
        '
        Me.pWindlastzonenKarteGR.BackgroundImage = CType(resources.GetObject("pWindlastzonenKarteGR.BackgroundImage"), System.Drawing.Image)
        Me.pWindlastzonenKarteGR.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pWindlastzonenKarteGR.Location = New System.Drawing.Point(21, 25)
        Me.pWindlastzonenKarteGR.Name = "pWindlastzonenKarteGR"
        Me.pWindlastzonenKarteGR.Size = New System.Drawing.Size(460, 528)
        Me.pWindlastzonenKarteGR.TabIndex = 3
        Me.pWindlastzonenKarteGR.TabStop = False
        Me.pWindlastzonenKarteGR.Visible = False
        '
        'labAktuelleZone
        '
        Me.labAktuelleZone.BackColor = System.Drawing.Color.Transparent
        Me.labAktuelleZone.Font = New System.Drawing.Font("Arial", 9.0!)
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
        Me.panDummyTop.Controls.Add(Me.pWindlastzonenKarteGR)
        Me.panDummyTop.Controls.Add(Me.pSchneelastzonenKarteGR)
        Me.panDummyTop.Location = New System.Drawing.Point(0, 67)
        Me.panDummyTop.Name = "panDummyTop"
        Me.panDummyTop.Size = New System.Drawing.Size(498, 594)
        Me.panDummyTop.TabIndex = 29
        '
        'FrmStandortGR
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(491, 659)
        Me.Controls.Add(Me.labAktuelleZone)
        Me.Controls.Add(Me.userRegisterkarten)
        Me.Controls.Add(Me.panDummyTop)
        Me.Name = "FrmStandortGR"
        Me.Controls.SetChildIndex(Me.panDummyTop, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.userRegisterkarten, 0)
        Me.Controls.SetChildIndex(Me.labAktuelleZone, 0)
        CType(Me.pSchneelastzonenKarteGR, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pWindlastzonenKarteGR, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDummyTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pSchneelastzonenKarteGR As Galnelio.Controls.PictureBox
    Friend WithEvents labAktuelleZone As Galnelio.Controls.Label
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents pWindlastzonenKarteGR As Galnelio.Controls.PictureBox
    Friend WithEvents panDummyTop As Galnelio.Controls.Panel
End Class
