<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmStandortCH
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStandortCH))
    Me.pSchneelastzonenKarteCH = New Galnelio.Controls.PictureBox()
    Me.pWindlastzonenKarteCH = New Galnelio.Controls.PictureBox()
    Me.labAktuelleZone = New Galnelio.Controls.Label()
    Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten()
    Me.panDummyTop = New Galnelio.Controls.Panel()
    CType(Me.pSchneelastzonenKarteCH, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.pWindlastzonenKarteCH, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.panDummyTop.SuspendLayout()
    Me.SuspendLayout()
    '
    'buFrmBaseOk
    '
    Me.buFrmBaseOk.Location = New System.Drawing.Point(313, 429)
    '
    'buFrmBaseClose
    '
    Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
    Me.buFrmBaseClose.Location = New System.Drawing.Point(437, 429)
    '
    'buFrmBaseApply
    '
    Me.buFrmBaseApply.Location = New System.Drawing.Point(-93, 41)
    '
    'pSchneelastzonenKarteCH
    '
    Me.pSchneelastzonenKarteCH.BackgroundImage = CType(resources.GetObject("pSchneelastzonenKarteCH.BackgroundImage"), System.Drawing.Image)
    Me.pSchneelastzonenKarteCH.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.pSchneelastzonenKarteCH.Cursor = System.Windows.Forms.Cursors.Default
    Me.pSchneelastzonenKarteCH.Location = New System.Drawing.Point(20, 25)
    Me.pSchneelastzonenKarteCH.Name = "pSchneelastzonenKarteCH"
    Me.pSchneelastzonenKarteCH.Size = New System.Drawing.Size(509, 324)
    Me.pSchneelastzonenKarteCH.TabIndex = 3
    Me.pSchneelastzonenKarteCH.TabStop = False
    Me.pSchneelastzonenKarteCH.Visible = False
    '
    'pWindlastzonenKarteCH
    '
    Me.pWindlastzonenKarteCH.BackgroundImage = CType(resources.GetObject("pWindlastzonenKarteCH.BackgroundImage"), System.Drawing.Image)
    Me.pWindlastzonenKarteCH.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
    Me.pWindlastzonenKarteCH.Location = New System.Drawing.Point(20, 25)
    Me.pWindlastzonenKarteCH.Name = "pWindlastzonenKarteCH"
    Me.pWindlastzonenKarteCH.Size = New System.Drawing.Size(509, 324)
    Me.pWindlastzonenKarteCH.TabIndex = 3
    Me.pWindlastzonenKarteCH.TabStop = False
    Me.pWindlastzonenKarteCH.Visible = False
    '
    'labAktuelleZone
    '
    Me.labAktuelleZone.BackColor = System.Drawing.Color.Transparent
    Me.labAktuelleZone.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
    Me.labAktuelleZone.ForeColor = System.Drawing.Color.Black
    Me.labAktuelleZone.Location = New System.Drawing.Point(300, 40)
    Me.labAktuelleZone.Name = "labAktuelleZone"
    Me.labAktuelleZone.Size = New System.Drawing.Size(258, 23)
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
    Me.panDummyTop.Controls.Add(Me.pSchneelastzonenKarteCH)
    Me.panDummyTop.Controls.Add(Me.pWindlastzonenKarteCH)
    Me.panDummyTop.Location = New System.Drawing.Point(0, 67)
    Me.panDummyTop.Name = "panDummyTop"
    Me.panDummyTop.Size = New System.Drawing.Size(557, 399)
    Me.panDummyTop.TabIndex = 29
    '
    'FrmStandortCH
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.ClientSize = New System.Drawing.Size(552, 462)
    Me.Controls.Add(Me.labAktuelleZone)
    Me.Controls.Add(Me.userRegisterkarten)
    Me.Controls.Add(Me.panDummyTop)
    Me.Name = "FrmStandortCH"
    Me.Controls.SetChildIndex(Me.panDummyTop, 0)
    Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
    Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
    Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
    Me.Controls.SetChildIndex(Me.userRegisterkarten, 0)
    Me.Controls.SetChildIndex(Me.labAktuelleZone, 0)
    CType(Me.pSchneelastzonenKarteCH, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.pWindlastzonenKarteCH, System.ComponentModel.ISupportInitialize).EndInit()
    Me.panDummyTop.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents pSchneelastzonenKarteCH As Galnelio.Controls.PictureBox
  Friend WithEvents labAktuelleZone As Galnelio.Controls.Label
  Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
  Friend WithEvents pWindlastzonenKarteCH As Galnelio.Controls.PictureBox
  Friend WithEvents panDummyTop As Galnelio.Controls.Panel
End Class
