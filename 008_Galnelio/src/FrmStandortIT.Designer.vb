<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStandortIT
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
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStandortIT))
        Me.pSchneelastzonenKarteIT = New Galnelio.Controls.PictureBox
        Me.pWindlastzonenKarteIT = New Galnelio.Controls.PictureBox
        Me.labAktuelleZone = New Galnelio.Controls.Label
        Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten
        Me.panDummyTop = New Galnelio.Controls.Panel
        CType(Me.pSchneelastzonenKarteIT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pWindlastzonenKarteIT, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'pSchneelastzonenKarteIT
        '
        Me.pSchneelastzonenKarteIT.BackgroundImage = CType(resources.GetObject("pSchneelastzonenKarteIT.BackgroundImage"), System.Drawing.Image)
        Me.pSchneelastzonenKarteIT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pSchneelastzonenKarteIT.Cursor = System.Windows.Forms.Cursors.Default
        Me.pSchneelastzonenKarteIT.Location = New System.Drawing.Point(20, 25)
        Me.pSchneelastzonenKarteIT.Name = "pSchneelastzonenKarteIT"
        Me.pSchneelastzonenKarteIT.Size = New System.Drawing.Size(431, 494)
        Me.pSchneelastzonenKarteIT.TabIndex = 3
        Me.pSchneelastzonenKarteIT.TabStop = False
        Me.pSchneelastzonenKarteIT.Visible = False
        '
        'pWindlastzonenKarteIT
        '
        Me.pWindlastzonenKarteIT.BackgroundImage = CType(resources.GetObject("pWindlastzonenKarteIT.BackgroundImage"), System.Drawing.Image)
        Me.pWindlastzonenKarteIT.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pWindlastzonenKarteIT.Location = New System.Drawing.Point(20, 25)
        Me.pWindlastzonenKarteIT.Name = "pWindlastzonenKarteIT"
        Me.pWindlastzonenKarteIT.Size = New System.Drawing.Size(431, 494)
        Me.pWindlastzonenKarteIT.TabIndex = 3
        Me.pWindlastzonenKarteIT.TabStop = False
        Me.pWindlastzonenKarteIT.Visible = False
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
        Me.panDummyTop.BackColor = System.Drawing.Color.Transparent
        Me.panDummyTop.Backcolor = System.Drawing.Color.Transparent
        Me.panDummyTop.Controls.Add(Me.pWindlastzonenKarteIT)
        Me.panDummyTop.Controls.Add(Me.pSchneelastzonenKarteIT)
        Me.panDummyTop.Location = New System.Drawing.Point(0, 67)
        Me.panDummyTop.Name = "panDummyTop"
        Me.panDummyTop.Size = New System.Drawing.Size(473, 582)
        Me.panDummyTop.TabIndex = 29
        '
        'FrmStandortIT
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(472, 625)
        Me.Controls.Add(Me.labAktuelleZone)
        Me.Controls.Add(Me.userRegisterkarten)
        Me.Controls.Add(Me.panDummyTop)
        Me.Name = "FrmStandortIT"
        Me.Controls.SetChildIndex(Me.panDummyTop, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.userRegisterkarten, 0)
        Me.Controls.SetChildIndex(Me.labAktuelleZone, 0)
        CType(Me.pSchneelastzonenKarteIT, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pWindlastzonenKarteIT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDummyTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pSchneelastzonenKarteIT As Galnelio.Controls.PictureBox
    Friend WithEvents labAktuelleZone As Galnelio.Controls.Label
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents pWindlastzonenKarteIT As Galnelio.Controls.PictureBox
    Friend WithEvents panDummyTop As Galnelio.Controls.Panel
End Class
