<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDatabase
    Inherits FrmBase

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDatabase))
        Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten
        Me.panDummyTop = New Galnelio.Controls.Panel
        Me.pImportExport = New Galnelio.Controls.Panel
        Me.pOverview = New Galnelio.Controls.Panel
        Me.pEdit = New Galnelio.Controls.Panel
        Me.pCopy = New Galnelio.Controls.Panel
        Me.panDummyTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(338, 349)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(451, 351)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(210, 349)
        '
        'userRegisterkarten
        '
        Me.userRegisterkarten.AllowDrop = True
        Me.userRegisterkarten.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.userRegisterkarten.BackgroundImage = CType(resources.GetObject("userRegisterkarten.BackgroundImage"), System.Drawing.Image)
        Me.userRegisterkarten.Location = New System.Drawing.Point(0, 35)
        Me.userRegisterkarten.MinimumSize = New System.Drawing.Size(300, 30)
        Me.userRegisterkarten.Name = "userRegisterkarten"
        Me.userRegisterkarten.SelectedID = Nothing
        Me.userRegisterkarten.Size = New System.Drawing.Size(566, 37)
        Me.userRegisterkarten.TabIndex = 29
        Me.userRegisterkarten.TextKey = Nothing
        '
        'panDummyTop
        '
        Me.panDummyTop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panDummyTop.Backcolor = System.Drawing.Color.Transparent
        Me.panDummyTop.Backcolor = System.Drawing.Color.Transparent
        Me.panDummyTop.Controls.Add(Me.pImportExport)
        Me.panDummyTop.Controls.Add(Me.pOverview)
        Me.panDummyTop.Controls.Add(Me.pEdit)
        Me.panDummyTop.Controls.Add(Me.pCopy)
        Me.panDummyTop.Location = New System.Drawing.Point(0, 72)
        Me.panDummyTop.Name = "panDummyTop"
        Me.panDummyTop.Size = New System.Drawing.Size(566, 312)
        Me.panDummyTop.TabIndex = 32
        '
        'pImportExport
        '
        Me.pImportExport.Backcolor = System.Drawing.Color.Transparent
        Me.pImportExport.Backcolor = System.Drawing.Color.Transparent
        Me.pImportExport.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pImportExport.Location = New System.Drawing.Point(151, 60)
        Me.pImportExport.Name = "pImportExport"
        Me.pImportExport.Size = New System.Drawing.Size(264, 193)
        Me.pImportExport.TabIndex = 4
        Me.pImportExport.Visible = False
        '
        'pOverview
        '
        Me.pOverview.Backcolor = System.Drawing.Color.Transparent
        Me.pOverview.Backcolor = System.Drawing.Color.Transparent
        Me.pOverview.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.pOverview.Cursor = System.Windows.Forms.Cursors.Default
        Me.pOverview.Location = New System.Drawing.Point(30, 28)
        Me.pOverview.Name = "pOverview"
        Me.pOverview.Size = New System.Drawing.Size(213, 193)
        Me.pOverview.TabIndex = 3
        Me.pOverview.Visible = False
        '
        'pEdit
        '
        Me.pEdit.Backcolor = System.Drawing.Color.Transparent
        Me.pEdit.Backcolor = System.Drawing.Color.Transparent
        Me.pEdit.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pEdit.Location = New System.Drawing.Point(249, 28)
        Me.pEdit.Name = "pEdit"
        Me.pEdit.Size = New System.Drawing.Size(264, 193)
        Me.pEdit.TabIndex = 3
        Me.pEdit.Visible = False
        '
        'pCopy
        '
        Me.pCopy.Backcolor = System.Drawing.Color.Transparent
        Me.pCopy.Backcolor = System.Drawing.Color.Transparent
        Me.pCopy.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pCopy.Location = New System.Drawing.Point(59, 12)
        Me.pCopy.Name = "pCopy"
        Me.pCopy.Size = New System.Drawing.Size(264, 193)
        Me.pCopy.TabIndex = 5
        Me.pCopy.Visible = False
        '
        'FrmDatabase
        '
        Me.ClientSize = New System.Drawing.Size(566, 384)
        Me.Controls.Add(Me.panDummyTop)
        Me.Controls.Add(Me.userRegisterkarten)
        Me.Name = "FrmDatabase"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.userRegisterkarten, 0)
        Me.Controls.SetChildIndex(Me.panDummyTop, 0)
        Me.panDummyTop.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents userRegisterkarten As Galnelio.Controls.Navigation.Registerkarten
    Public WithEvents panDummyTop As Galnelio.Controls.Panel
    Public WithEvents pOverview As Galnelio.Controls.Panel
    Public WithEvents pEdit As Galnelio.Controls.Panel
    Public WithEvents pImportExport As Galnelio.Controls.Panel
    Public WithEvents pCopy As Galnelio.Controls.Panel
End Class
