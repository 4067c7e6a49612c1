<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmBase
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmBase))
        Me.buFrmBaseOk = New Galnelio.Controls.ButtonLanguage()
        Me.buFrmBaseClose = New Galnelio.Controls.ButtonLanguage()
        Me.buFrmBaseApply = New Galnelio.Controls.ButtonLanguage()
        Me.pHeader = New System.Windows.Forms.Panel()
        Me.labStatus = New Galnelio.Controls.Label()
        Me.pHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.AllowDrop = True
        Me.buFrmBaseOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buFrmBaseOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseOk.Cursor = System.Windows.Forms.Cursors.Default
        Me.buFrmBaseOk.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buFrmBaseOk.Location = New System.Drawing.Point(477, 361)
        Me.buFrmBaseOk.Name = "buFrmBaseOk"
        Me.buFrmBaseOk.Size = New System.Drawing.Size(105, 23)
        Me.buFrmBaseOk.TabIndex = 3
        Me.buFrmBaseOk.TextKey = "Ok"
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.AllowDrop = True
        Me.buFrmBaseClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buFrmBaseClose.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Cursor = System.Windows.Forms.Cursors.Default
        Me.buFrmBaseClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.buFrmBaseClose.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buFrmBaseClose.Location = New System.Drawing.Point(588, 361)
        Me.buFrmBaseClose.Name = "buFrmBaseClose"
        Me.buFrmBaseClose.Size = New System.Drawing.Size(105, 23)
        Me.buFrmBaseClose.TabIndex = 2
        Me.buFrmBaseClose.TextKey = "Close"
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.AllowDrop = True
        Me.buFrmBaseApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buFrmBaseApply.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.buFrmBaseApply.BackgroundImage = CType(resources.GetObject("buFrmBaseApply.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseApply.Cursor = System.Windows.Forms.Cursors.Default
        Me.buFrmBaseApply.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buFrmBaseApply.Location = New System.Drawing.Point(349, 361)
        Me.buFrmBaseApply.Name = "buFrmBaseApply"
        Me.buFrmBaseApply.Size = New System.Drawing.Size(105, 23)
        Me.buFrmBaseApply.TabIndex = 4
        Me.buFrmBaseApply.TextKey = "Apply"
        '
        'pHeader
        '
        Me.pHeader.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pHeader.Controls.Add(Me.labStatus)
        Me.pHeader.Location = New System.Drawing.Point(0, 0)
        Me.pHeader.Name = "pHeader"
        Me.pHeader.Size = New System.Drawing.Size(705, 30)
        Me.pHeader.TabIndex = 5
        '
        'labStatus
        '
        Me.labStatus.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.labStatus.BackColor = System.Drawing.Color.Transparent
        Me.labStatus.Font = New System.Drawing.Font(Style.Font.Allgemein.getDefaultFontFamily, 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labStatus.ForeColor = System.Drawing.Color.White
        Me.labStatus.Location = New System.Drawing.Point(118, 9)
        Me.labStatus.Name = "labStatus"
        Me.labStatus.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labStatus.Size = New System.Drawing.Size(562, 21)
        Me.labStatus.TabIndex = 6
        Me.labStatus.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FrmBase
        '
        Me.AcceptButton = Me.buFrmBaseOk
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.buFrmBaseClose
        Me.ClientSize = New System.Drawing.Size(705, 396)
        Me.Controls.Add(Me.pHeader)
        Me.Controls.Add(Me.buFrmBaseApply)
        Me.Controls.Add(Me.buFrmBaseOk)
        Me.Controls.Add(Me.buFrmBaseClose)
        Me.DoubleBuffered = True
        Me.Font = Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmBase"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.pHeader.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents buFrmBaseOk As Galnelio.Controls.ButtonLanguage
    Protected WithEvents buFrmBaseClose As Galnelio.Controls.ButtonLanguage
    Protected WithEvents buFrmBaseApply As Galnelio.Controls.ButtonLanguage
    Friend WithEvents pHeader As System.Windows.Forms.Panel
    Friend WithEvents labStatus As Galnelio.Controls.Label
End Class
