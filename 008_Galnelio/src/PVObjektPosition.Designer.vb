<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PVObjektPosition
    Inherits System.Windows.Forms.UserControl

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
        Me.SuspendLayout()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PVObjektPosition))
        Me.LabelLanguage1 = New Galnelio.Controls.LabelLanguage()
        Me.labX = New Galnelio.Controls.TextboxDescValueUnit()
        Me.labY = New Galnelio.Controls.TextboxDescValueUnit()
        Me.buAktualisieren = New Galnelio.Controls.ButtonNavLanguage()
        Me.buHinzufuegen = New Galnelio.Controls.ButtonNavLanguage()
        Me.SuspendLayout()
        '
        'LabelLanguage1
        '
        Me.LabelLanguage1.AutoSize = True
        Me.LabelLanguage1.Font = New System.Drawing.Font(Style.Font.Allgemein.getDefaultFontFamily, 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLanguage1.Forecolor = System.Drawing.Color.White
        Me.LabelLanguage1.Location = New System.Drawing.Point(12, 4)
        Me.LabelLanguage1.Name = "LabelLanguage1"
        Me.LabelLanguage1.Size = New System.Drawing.Size(66, 13)
        Me.LabelLanguage1.TabIndex = 0
        Me.LabelLanguage1.Text = "b547Ck7eI_NoCaption"
        Me.LabelLanguage1.TextKey = "b547Ck7eI_NoCaption"
        '
        'labX
        '
        Me.labX.AbstandValue = 0
        Me.labX.WidthDescription = 20
        Me.labX.Font = New System.Drawing.Font(Style.Font.Allgemein.getDefaultFontFamily, 8.25!)
        Me.labX.Location = New System.Drawing.Point(21, 17)
        Me.labX.Name = "labX"
        Me.labX.Size = New System.Drawing.Size(87, 24)
        Me.labX.TabIndex = 1
        Me.labX.TextKeyDescription = "b547Ck7eI_NoCaption"
        Me.labX.TextKeyValue = "614KMEpdk_66IEXFCb"
        Me.labX.TextUnit = "464Cl_mm"
        Me.labX.WidthUnit = 30
        Me.labX.WidthValue = 40
        '
        'labY
        '
        Me.labY.AbstandValue = 0
        Me.labY.AllgemeineHoehe = 20
        Me.labY.WidthDescription = 20
        Me.labY.Font = New System.Drawing.Font(Style.Font.Allgemein.getDefaultFontFamily, 8.25!)
        Me.labY.Location = New System.Drawing.Point(114, 17)
        Me.labY.Name = "labY"
        Me.labY.Size = New System.Drawing.Size(87, 24)
        Me.labY.TabIndex = 2
        Me.labY.TextKeyDescription = "b547Ck7eI_NoCaption"
        Me.labY.TextKeyValue = "614KMEpdk_66IEXFCb"
        Me.labY.TextUnit = "464Cl_mm"
        Me.labY.WidthUnit = 30
        Me.labY.WidthValue = 40
        '
        'buAktualisieren
        '
        Me.buAktualisieren.BackgroundImage = CType(resources.GetObject("buAktualisieren.BackgroundImage"), System.Drawing.Image)
        Me.buAktualisieren.Location = New System.Drawing.Point(13, 79)
        Me.buAktualisieren.Name = "buAktualisieren"
        Me.buAktualisieren.Size = New System.Drawing.Size(80, 18)
        Me.buAktualisieren.TabIndex = 7
        Me.buAktualisieren.TextKey = "Das5C5SbU_CInterne_Position_verschieben"
        '
        'buHinzufuegen
        '
        Me.buHinzufuegen.BackgroundImage = CType(resources.GetObject("buHinzufuegen.BackgroundImage"), System.Drawing.Image)
        Me.buHinzufuegen.Location = New System.Drawing.Point(99, 79)
        Me.buHinzufuegen.Name = "buHinzufuegen"
        Me.buHinzufuegen.Size = New System.Drawing.Size(80, 18)
        Me.buHinzufuegen.TabIndex = 8
        Me.buHinzufuegen.TextKey = "b6bDjDEDl_GrenzenEinfuegen"
        '
        'PVObjektPosition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.buHinzufuegen)
        Me.Controls.Add(Me.buAktualisieren)
        Me.Controls.Add(Me.labY)
        Me.Controls.Add(Me.labX)
        Me.Controls.Add(Me.LabelLanguage1)
        Me.Name = "PVObjektPosition"
        Me.Size = New System.Drawing.Size(182, 100)
        Me.ResumeLayout(False)
        Me.PerformLayout()
        '
        'PVObjektPosition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Name = "PVObjektPosition"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LabelLanguage1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents labX As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents labY As Galnelio.Controls.TextboxDescValueUnit
    Friend WithEvents buAktualisieren As Galnelio.Controls.ButtonNavLanguage
    Friend WithEvents buHinzufuegen As Galnelio.Controls.ButtonNavLanguage

End Class
