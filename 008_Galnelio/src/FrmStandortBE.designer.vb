<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStandortBE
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStandortBE))
        Me.pSchneelastzonenKarteBE = New Galnelio.Controls.PictureBox
        Me.pWindlastzonenKarteBE = New Galnelio.Controls.PictureBox
        Me.labAktuelleZone = New Galnelio.Controls.Label
        Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten
        Me.panDummyTop = New Galnelio.Controls.Panel
        CType(Me.pSchneelastzonenKarteBE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pWindlastzonenKarteBE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panDummyTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(252, 541)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(376, 541)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-154, 153)
        '
        'pSchneelastzonenKarteBE
        '
        Me.pSchneelastzonenKarteBE.BackgroundImage = CType(resources.GetObject("pSchneelastzonenKarteBE.BackgroundImage"), System.Drawing.Image)
        Me.pSchneelastzonenKarteBE.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pSchneelastzonenKarteBE.Cursor = System.Windows.Forms.Cursors.Default
        Me.pSchneelastzonenKarteBE.Location = New System.Drawing.Point(20, 25)
        Me.pSchneelastzonenKarteBE.Name = "pSchneelastzonenKarteBE"
        Me.pSchneelastzonenKarteBE.Size = New System.Drawing.Size(460, 443)
        Me.pSchneelastzonenKarteBE.TabIndex = 3
        Me.pSchneelastzonenKarteBE.TabStop = False
        Me.pSchneelastzonenKarteBE.Visible = False
        '
        'pWindlastzonenKarteBE
        '
        Me.pWindlastzonenKarteBE.BackgroundImage = CType(resources.GetObject("pWindlastzonenKarteBE.BackgroundImage"), System.Drawing.Image)
        Me.pWindlastzonenKarteBE.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pWindlastzonenKarteBE.Location = New System.Drawing.Point(21, 25)
        Me.pWindlastzonenKarteBE.Name = "pWindlastzonenKarteBE"
        Me.pWindlastzonenKarteBE.Size = New System.Drawing.Size(460, 443)
        Me.pWindlastzonenKarteBE.TabIndex = 3
        Me.pWindlastzonenKarteBE.TabStop = False
        Me.pWindlastzonenKarteBE.Visible = False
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
        Me.panDummyTop.Controls.Add(Me.pWindlastzonenKarteBE)
        Me.panDummyTop.Controls.Add(Me.pSchneelastzonenKarteBE)
        Me.panDummyTop.Location = New System.Drawing.Point(0, 67)
        Me.panDummyTop.Name = "panDummyTop"
        Me.panDummyTop.Size = New System.Drawing.Size(498, 510)
        Me.panDummyTop.TabIndex = 29
        '
        'FrmStandortBE
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(491, 574)
        Me.Controls.Add(Me.labAktuelleZone)
        Me.Controls.Add(Me.userRegisterkarten)
        Me.Controls.Add(Me.panDummyTop)
        Me.Name = "FrmStandortBE"
        Me.Controls.SetChildIndex(Me.panDummyTop, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.userRegisterkarten, 0)
        Me.Controls.SetChildIndex(Me.labAktuelleZone, 0)
        CType(Me.pSchneelastzonenKarteBE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pWindlastzonenKarteBE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDummyTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pSchneelastzonenKarteBE As Galnelio.Controls.PictureBox
    Friend WithEvents labAktuelleZone As Galnelio.Controls.Label
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents pWindlastzonenKarteBE As Galnelio.Controls.PictureBox
    Friend WithEvents panDummyTop As Galnelio.Controls.Panel
End Class
