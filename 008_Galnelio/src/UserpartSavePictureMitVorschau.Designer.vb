<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserpartSavePictureMitVorschau
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(UserpartSavePictureMitVorschau))
        Me.pbVorschau = New Galnelio.Controls.PictureBox()
        Me.tbBeschreibung = New Galnelio.Controls.TextBox()
        Me.btnDelete = New Galnelio.Controls.ButtonLanguage()
        Me.tlpPanel = New System.Windows.Forms.TableLayoutPanel()
        CType(Me.pbVorschau, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'pbVorschau
        '
        Me.pbVorschau.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbVorschau.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pbVorschau.Location = New System.Drawing.Point(0, 0)
        Me.pbVorschau.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.pbVorschau.Name = "pbVorschau"
        Me.pbVorschau.Size = New System.Drawing.Size(74, 45)
        Me.pbVorschau.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbVorschau.TabIndex = 3
        Me.pbVorschau.TabStop = False
        '
        'tbBeschreibung
        '
        Me.tbBeschreibung.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.tbBeschreibung.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.tbBeschreibung.Font = Nothing
        Me.tbBeschreibung.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.tbBeschreibung.Location = New System.Drawing.Point(0, 74)
        Me.tbBeschreibung.Margin = New System.Windows.Forms.Padding(0)
        Me.tbBeschreibung.Name = "tbBeschreibung"
        Me.tbBeschreibung.Size = New System.Drawing.Size(74, 21)
        Me.tbBeschreibung.TabIndex = 5
        '
        'btnDelete
        '
        Me.btnDelete.AllowDrop = True
        Me.btnDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.btnDelete.BackgroundImage = CType(resources.GetObject("btnDelete.BackgroundImage"), System.Drawing.Image)
        Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnDelete.DrawPicture = False
        Me.btnDelete.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.btnDelete.Location = New System.Drawing.Point(0, 50)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Picture2Draw = Nothing
        Me.btnDelete.Picture2DrawDefault = Nothing
        Me.btnDelete.Picture2DrawHover = Nothing
        Me.btnDelete.Size = New System.Drawing.Size(74, 20)
        Me.btnDelete.TabIndex = 4
        Me.btnDelete.TextKey = Nothing
        '
        'tlpPanel
        '
        Me.tlpPanel.ColumnCount = 1
        Me.tlpPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpPanel.Controls.Add(Me.btnDelete, 0, 1)
        Me.tlpPanel.Controls.Add(Me.pbVorschau, 0, 0)
        Me.tlpPanel.Controls.Add(Me.tbBeschreibung, 0, 2)
        Me.tlpPanel.Location = New System.Drawing.Point(3, 2)
        Me.tlpPanel.Name = "tlpPanel"
        Me.tlpPanel.RowCount = 3
        Me.tlpPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 66.71756!))
        Me.tlpPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.28244!))
        Me.tlpPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpPanel.Size = New System.Drawing.Size(74, 95)
        Me.tlpPanel.TabIndex = 6
        '
        'UserpartSavePictureMitVorschau
        '
        Me.Controls.Add(Me.tlpPanel)
        Me.Name = "UserpartSavePictureMitVorschau"
        Me.Size = New System.Drawing.Size(80, 105)
        CType(Me.pbVorschau, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpPanel.ResumeLayout(False)
        Me.tlpPanel.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbVorschau As Galnelio.Controls.PictureBox
    Friend WithEvents tbBeschreibung As Galnelio.Controls.TextBox
    Friend WithEvents btnDelete As Galnelio.Controls.ButtonLanguage
    Friend WithEvents tlpPanel As System.Windows.Forms.TableLayoutPanel

End Class
