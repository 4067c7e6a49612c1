<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStandort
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStandort))
        Me.pSchneelastzonenKarteDE = New Galnelio.Controls.PictureBox()
        Me.pWindlastzonenKarteDE = New Galnelio.Controls.PictureBox()
        Me.labAktuelleZone = New Galnelio.Controls.Label()
        Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten()
        Me.panDummyTop = New Galnelio.Controls.Panel()
        CType(Me.pSchneelastzonenKarteDE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pWindlastzonenKarteDE, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panDummyTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(225, 682)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(349, 682)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-181, 294)
        '
        'pSchneelastzonenKarteDE
        '
        Me.pSchneelastzonenKarteDE.BackgroundImage = CType(resources.GetObject("pSchneelastzonenKarteDE.BackgroundImage"), System.Drawing.Image)
        Me.pSchneelastzonenKarteDE.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pSchneelastzonenKarteDE.Cursor = System.Windows.Forms.Cursors.Default
        Me.pSchneelastzonenKarteDE.Location = New System.Drawing.Point(20, 25)
        Me.pSchneelastzonenKarteDE.Name = "pSchneelastzonenKarteDE"
        Me.pSchneelastzonenKarteDE.Size = New System.Drawing.Size(430, 583)
        Me.pSchneelastzonenKarteDE.TabIndex = 3
        Me.pSchneelastzonenKarteDE.TabStop = False
        Me.pSchneelastzonenKarteDE.Visible = False
        '
        'pWindlastzonenKarteDE
        '
        Me.pWindlastzonenKarteDE.BackgroundImage = CType(resources.GetObject("pWindlastzonenKarteDE.BackgroundImage"), System.Drawing.Image)
        Me.pWindlastzonenKarteDE.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pWindlastzonenKarteDE.Location = New System.Drawing.Point(20, 25)
        Me.pWindlastzonenKarteDE.Name = "pWindlastzonenKarteDE"
        Me.pWindlastzonenKarteDE.Size = New System.Drawing.Size(430, 583)
        Me.pWindlastzonenKarteDE.TabIndex = 3
        Me.pWindlastzonenKarteDE.TabStop = False
        Me.pWindlastzonenKarteDE.Visible = False
        '
        'labAktuelleZone
        '
        Me.labAktuelleZone.BackColor = System.Drawing.Color.Transparent
        Me.labAktuelleZone.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labAktuelleZone.ForeColor = System.Drawing.Color.Black
        Me.labAktuelleZone.Location = New System.Drawing.Point(320, 40)
        Me.labAktuelleZone.Name = "labAktuelleZone"
        Me.labAktuelleZone.Size = New System.Drawing.Size(180, 23)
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
        Me.userRegisterkarten.Size = New System.Drawing.Size(466, 37)
        Me.userRegisterkarten.TabIndex = 28
        Me.userRegisterkarten.TextKey = Nothing
        '
        'panDummyTop
        '
        Me.panDummyTop.BackColor = System.Drawing.Color.Transparent
        Me.panDummyTop.Backcolor = System.Drawing.Color.Transparent
        Me.panDummyTop.Controls.Add(Me.pWindlastzonenKarteDE)
        Me.panDummyTop.Controls.Add(Me.pSchneelastzonenKarteDE)
        Me.panDummyTop.Location = New System.Drawing.Point(0, 67)
        Me.panDummyTop.Name = "panDummyTop"
        Me.panDummyTop.Size = New System.Drawing.Size(466, 650)
        Me.panDummyTop.TabIndex = 29
        '
        'FrmStandort
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(464, 715)
        Me.Controls.Add(Me.labAktuelleZone)
        Me.Controls.Add(Me.userRegisterkarten)
        Me.Controls.Add(Me.panDummyTop)
        Me.Name = "FrmStandort"
        Me.Controls.SetChildIndex(Me.panDummyTop, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.userRegisterkarten, 0)
        Me.Controls.SetChildIndex(Me.labAktuelleZone, 0)
        CType(Me.pSchneelastzonenKarteDE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pWindlastzonenKarteDE, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDummyTop.ResumeLayout(False)
        Me.ResumeLayout(False)

	End Sub
    Friend WithEvents pSchneelastzonenKarteDE As Galnelio.Controls.PictureBox
    Friend WithEvents labAktuelleZone As Galnelio.Controls.Label
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents pWindlastzonenKarteDE As Galnelio.Controls.PictureBox
    Friend WithEvents panDummyTop As Galnelio.Controls.Panel
End Class
