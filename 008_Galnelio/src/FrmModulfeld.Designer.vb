<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmModulfeld
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmModulfeld))
        Me.btnRandUebernehmen = New Galnelio.Controls.ButtonLanguage()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(387, 393)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject(""), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(492, 393)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(251, 391)
        '
        'btnRandUebernehmen
        '
        Me.btnRandUebernehmen.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnRandUebernehmen.AllowDrop = True
        Me.btnRandUebernehmen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnRandUebernehmen.BackgroundImage = CType(resources.GetObject("btnRandUebernehmen.BackgroundImage"), System.Drawing.Image)
        Me.btnRandUebernehmen.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnRandUebernehmen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnRandUebernehmen.Location = New System.Drawing.Point(10, 393)
        Me.btnRandUebernehmen.Name = "btnRandUebernehmen"
        Me.btnRandUebernehmen.Size = New System.Drawing.Size(117, 23)
        Me.btnRandUebernehmen.TabIndex = 6
        Me.btnRandUebernehmen.TextKey = "ModuleInArray"
        Me.btnRandUebernehmen.ToolTipTextNummer = Nothing
        '
        'FrmModulfeld
        '
        Me.BackGroundColor = Style.Color.Allgemein.getDefaultBackColor()
        Me.ClientSize = New System.Drawing.Size(607, 426)
        Me.Controls.Add(Me.btnRandUebernehmen)
        Me.Name = "FrmModulfeld"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.btnRandUebernehmen, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnRandUebernehmen As Galnelio.Controls.ButtonLanguage


End Class
