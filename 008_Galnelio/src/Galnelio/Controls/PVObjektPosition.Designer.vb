Namespace Galnelio.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PVObjektPosition
    Inherits UserControl

    Friend WithEvents labTitle As LabelLanguage
    Friend WithEvents labX As TextBoxDescValueUnitLanguage
    Friend WithEvents labY As TextBoxDescValueUnitLanguage
    Friend WithEvents buAktualisieren As ButtonNavLanguage
    Friend WithEvents buHinzufuegen As ButtonNavLanguage
    Friend WithEvents buLoeschen As ButtonNavLanguage

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PVObjektPosition))
        Me.labTitle = New LabelLanguage
        Me.labX = New TextBoxDescValueUnitLanguage
        Me.labY = New TextBoxDescValueUnitLanguage
        Me.buAktualisieren = New ButtonNavLanguage
        Me.buHinzufuegen = New ButtonNavLanguage
        Me.buLoeschen = New ButtonNavLanguage
        Me.SuspendLayout()
        '
        'labTitle
        '
        Me.labTitle.AutoSize = True
        Me.labTitle.BackColor = System.Drawing.Color.Transparent
        Me.labTitle.Font = New System.Drawing.Font(Style.Font.Allgemein.getDefaultFontFamily(), 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labTitle.Location = New System.Drawing.Point(12, 3)
        Me.labTitle.Name = "labTitle"
        Me.labTitle.Size = New System.Drawing.Size(52, 13)
        Me.labTitle.TabIndex = 0
        Me.labTitle.Text = ""
        Me.labTitle.TextKey = ""
        '
        'labX
        '
        Me.labX.AbstandValue = 0
        Me.labX.AllgemeineHoehe = 23
        Me.labX.AllowDrop = True
        Me.labX.CheckMinMaxValue = True
        Me.labX.Font = Style.Font.Allgemein.getDefaultMiddleLargeRegularFont()
        Me.labX.Location = New System.Drawing.Point(20, 23)
        Me.labX.LocationDesc = New System.Drawing.Point(0, 0)
        Me.labX.MaxLength = 20
        Me.labX.MinValue = New Decimal(New Integer() {99999, 0, 0, -2147483648})
        Me.labX.Name = "labX"
        Me.labX.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labX.Size = New System.Drawing.Size(155, 23)
        Me.labX.TabIndex = 1
        Me.labX.TextKey = Nothing
        Me.labX.TextKeyDescription = "GUI_PVGenerator_PVObjektPosition_labX"
        Me.labX.TextKeyValue = ""
        Me.labX.TextUnit = "GuiElement_000001"
        Me.labX.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labX.ValuePlusMinusAllowed = True
        Me.labX.WidthDescription = 25
        Me.labX.WidthUnit = 30
        '
        'labY
        '
        Me.labY.AbstandValue = 0
        Me.labY.AllgemeineHoehe = 23
        Me.labY.AllowDrop = True
        Me.labY.CheckMinMaxValue = True
        Me.labY.Font = Style.Font.Allgemein.getDefaultMiddleLargeRegularFont()
        Me.labY.Location = New System.Drawing.Point(20, 50)
        Me.labY.LocationDesc = New System.Drawing.Point(0, 0)
        Me.labY.MaxLength = 20
        Me.labY.MaxValue = New Decimal(New Integer() {999999, 0, 0, 0})
        Me.labY.MinValue = New Decimal(New Integer() {999999, 0, 0, -2147483648})
        Me.labY.Name = "labY"
        Me.labY.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labY.Size = New System.Drawing.Size(155, 23)
        Me.labY.TabIndex = 2
        Me.labY.TextKey = Nothing
        Me.labY.TextKeyDescription = "GUI_PVGenerator_PVObjektPosition_labY"
        Me.labY.TextKeyValue = ""
        Me.labY.TextUnit = "GuiElement_000001"
        Me.labY.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labY.ValuePlusMinusAllowed = True
        Me.labY.WidthDescription = 25
        Me.labY.WidthUnit = 30
        '
        'buAktualisieren
        '
        Me.buAktualisieren.AllowDrop = True
        Me.buAktualisieren.BackColor = System.Drawing.Color.FromArgb(209, 230, 23)
        Me.buAktualisieren.BackgroundImage = CType(resources.GetObject("buAktualisieren.BackgroundImage"), System.Drawing.Image)
        Me.buAktualisieren.Cursor = System.Windows.Forms.Cursors.Default
        Me.buAktualisieren.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.buAktualisieren.Location = New System.Drawing.Point(13, 80)
        Me.buAktualisieren.Name = "buAktualisieren"
        Me.buAktualisieren.Size = New System.Drawing.Size(80, 23)
        Me.buAktualisieren.TabIndex = 3
        Me.buAktualisieren.TextKey = ""
        Me.buAktualisieren.ToolTipTextNummer = Nothing
        '
        'buHinzufuegen
        '
        Me.buHinzufuegen.AllowDrop = True
        Me.buHinzufuegen.BackColor = System.Drawing.Color.FromArgb(209, 230, 23)
        Me.buHinzufuegen.BackgroundImage = CType(resources.GetObject("buHinzufuegen.BackgroundImage"), System.Drawing.Image)
        Me.buHinzufuegen.Cursor = System.Windows.Forms.Cursors.Default
        Me.buHinzufuegen.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.buHinzufuegen.Location = New System.Drawing.Point(94, 80)
        Me.buHinzufuegen.Name = "buHinzufuegen"
        Me.buHinzufuegen.Size = New System.Drawing.Size(80, 23)
        Me.buHinzufuegen.TabIndex = 4
        Me.buHinzufuegen.TextKey = ""
        Me.buHinzufuegen.ToolTipTextNummer = Nothing
        '
        'buLoeschen (the delete button the roof drawing's events enable; placed under the others)
        '
        Me.buLoeschen.Location = New System.Drawing.Point(13, 106)
        Me.buLoeschen.Name = "buLoeschen"
        Me.buLoeschen.Size = New System.Drawing.Size(80, 23)
        Me.buLoeschen.TabIndex = 5
        Me.buLoeschen.TextKey = "buLoeschen"
        '
        'PVObjektPosition
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Controls.Add(Me.buLoeschen)
        Me.Controls.Add(Me.buHinzufuegen)
        Me.Controls.Add(Me.buAktualisieren)
        Me.Controls.Add(Me.labY)
        Me.Controls.Add(Me.labX)
        Me.Controls.Add(Me.labTitle)
        Me.Name = "PVObjektPosition"
        Me.Size = New System.Drawing.Size(182, 110)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
