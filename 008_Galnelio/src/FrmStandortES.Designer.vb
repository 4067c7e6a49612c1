<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStandortES
    Inherits FrmBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStandortES))
        Me.pSchneelastzonenKarteES = New Galnelio.Controls.PictureBox()
        Me.pWindlastzonenKarteES = New Galnelio.Controls.PictureBox()
        Me.labAktuelleZone = New Galnelio.Controls.Label()
        Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten()
        Me.panDummyTop = New Galnelio.Controls.Panel()
        CType(Me.pSchneelastzonenKarteES, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pWindlastzonenKarteES, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panDummyTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(233, 592)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(357, 592)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-173, 204)
        '
        'pSchneelastzonenKarteES
        '
        Me.pSchneelastzonenKarteES.BackgroundImage = CType(resources.GetObject("pSchneelastzonenKarteES.BackgroundImage"), System.Drawing.Image)
        Me.pSchneelastzonenKarteES.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pSchneelastzonenKarteES.Cursor = System.Windows.Forms.Cursors.Default
        Me.pSchneelastzonenKarteES.Location = New System.Drawing.Point(20, 25)
        Me.pSchneelastzonenKarteES.Name = "pSchneelastzonenKarteES"
        Me.pSchneelastzonenKarteES.Size = New System.Drawing.Size(431, 494)
        Me.pSchneelastzonenKarteES.TabIndex = 3
        Me.pSchneelastzonenKarteES.TabStop = False
        Me.pSchneelastzonenKarteES.Visible = False
        '
        'pWindlastzonenKarteES
        '
        Me.pWindlastzonenKarteES.BackgroundImage = CType(resources.GetObject("pWindlastzonenKarteES.BackgroundImage"), System.Drawing.Image)
        Me.pWindlastzonenKarteES.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pWindlastzonenKarteES.Location = New System.Drawing.Point(20, 25)
        Me.pWindlastzonenKarteES.Name = "pWindlastzonenKarteES"
        Me.pWindlastzonenKarteES.Size = New System.Drawing.Size(431, 494)
        Me.pWindlastzonenKarteES.TabIndex = 3
        Me.pWindlastzonenKarteES.TabStop = False
        Me.pWindlastzonenKarteES.Visible = False
        '
        'labAktuelleZone
        '
        Me.labAktuelleZone.BackColor = System.Drawing.Color.Transparent
        Me.labAktuelleZone.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.labAktuelleZone.ForeColor = System.Drawing.Color.Black
        Me.labAktuelleZone.Location = New System.Drawing.Point(300, 40)
        Me.labAktuelleZone.Name = "labAktuelleZone"
        Me.labAktuelleZone.Size = New System.Drawing.Size(178, 23)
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
        Me.panDummyTop.Controls.Add(Me.pWindlastzonenKarteES)
        Me.panDummyTop.Controls.Add(Me.pSchneelastzonenKarteES)
        Me.panDummyTop.Location = New System.Drawing.Point(0, 67)
        Me.panDummyTop.Name = "panDummyTop"
        Me.panDummyTop.Size = New System.Drawing.Size(473, 582)
        Me.panDummyTop.TabIndex = 29
        '
        'FrmStandortES
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(472, 625)
        Me.Controls.Add(Me.labAktuelleZone)
        Me.Controls.Add(Me.userRegisterkarten)
        Me.Controls.Add(Me.panDummyTop)
        Me.Name = "FrmStandortES"
        Me.Controls.SetChildIndex(Me.panDummyTop, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.userRegisterkarten, 0)
        Me.Controls.SetChildIndex(Me.labAktuelleZone, 0)
        CType(Me.pSchneelastzonenKarteES, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pWindlastzonenKarteES, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDummyTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pSchneelastzonenKarteES As Galnelio.Controls.PictureBox
    Friend WithEvents labAktuelleZone As Galnelio.Controls.Label
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents pWindlastzonenKarteES As Galnelio.Controls.PictureBox
    Friend WithEvents panDummyTop As Galnelio.Controls.Panel
End Class
