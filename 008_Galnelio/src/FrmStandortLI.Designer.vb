Imports Galnelio.Controls.Navigation

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmStandortLI
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmStandortLI))
        Me.pSchneelastzonenKarteLI = New Galnelio.Controls.PictureBox()
        Me.pWindlastzonenKarteLI = New Galnelio.Controls.PictureBox()
        Me.labAktuelleZone = New Galnelio.Controls.Label()
        Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten()
        Me.panDummyTop = New Galnelio.Controls.Panel()
        CType(Me.pSchneelastzonenKarteLI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pWindlastzonenKarteLI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.panDummyTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(252, 576)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(376, 576)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-154, 188)
        '
        'pSchneelastzonenKarteLI
        '
        Me.pSchneelastzonenKarteLI.BackgroundImage = CType(resources.GetObject("pSchneelastzonenKarteLI.BackgroundImage"), System.Drawing.Image)
        Me.pSchneelastzonenKarteLI.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pSchneelastzonenKarteLI.Cursor = System.Windows.Forms.Cursors.Default
        Me.pSchneelastzonenKarteLI.Location = New System.Drawing.Point(20, 25)
        Me.pSchneelastzonenKarteLI.Name = "pSchneelastzonenKarteLI"
        Me.pSchneelastzonenKarteLI.Size = New System.Drawing.Size(460, 478)
        Me.pSchneelastzonenKarteLI.TabIndex = 3
        Me.pSchneelastzonenKarteLI.TabStop = False
        Me.pSchneelastzonenKarteLI.Visible = False
        '
        'pWindlastzonenKarteLI
        '
        Me.pWindlastzonenKarteLI.BackgroundImage = CType(resources.GetObject("pWindlastzonenKarteLI.BackgroundImage"), System.Drawing.Image)
        Me.pWindlastzonenKarteLI.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pWindlastzonenKarteLI.Location = New System.Drawing.Point(19, 25)
        Me.pWindlastzonenKarteLI.Name = "pWindlastzonenKarteLI"
        Me.pWindlastzonenKarteLI.Size = New System.Drawing.Size(460, 478)
        Me.pWindlastzonenKarteLI.TabIndex = 3
        Me.pWindlastzonenKarteLI.TabStop = False
        Me.pWindlastzonenKarteLI.Visible = False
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
        Me.panDummyTop.Backcolor = System.Drawing.Color.Transparent
        Me.panDummyTop.Backcolor = System.Drawing.Color.Transparent
        Me.panDummyTop.Controls.Add(Me.pWindlastzonenKarteLI)
        Me.panDummyTop.Controls.Add(Me.pSchneelastzonenKarteLI)
        Me.panDummyTop.Location = New System.Drawing.Point(0, 67)
        Me.panDummyTop.Name = "panDummyTop"
        Me.panDummyTop.Size = New System.Drawing.Size(498, 543)
        Me.panDummyTop.TabIndex = 29
        '
        'FrmStandortLI
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(491, 609)
        Me.Controls.Add(Me.labAktuelleZone)
        Me.Controls.Add(Me.userRegisterkarten)
        Me.Controls.Add(Me.panDummyTop)
        Me.Name = "FrmStandortLI"
        Me.Controls.SetChildIndex(Me.panDummyTop, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.userRegisterkarten, 0)
        Me.Controls.SetChildIndex(Me.labAktuelleZone, 0)
        CType(Me.pSchneelastzonenKarteLI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pWindlastzonenKarteLI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.panDummyTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pSchneelastzonenKarteLI As Galnelio.Controls.PictureBox
    Friend WithEvents labAktuelleZone As Galnelio.Controls.Label
    Friend WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Friend WithEvents pWindlastzonenKarteLI As Galnelio.Controls.PictureBox
    Friend WithEvents panDummyTop As Galnelio.Controls.Panel
End Class
