<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserGestellsystemkonfigurationFixZ
    Inherits Galnelio.UserControl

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
        Me.trackEinrueckabstand = New System.Windows.Forms.TrackBar
        Me.textEinrueckabstand = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.labelEinrueckabstand = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labelAufstellwinkel = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labelModulneigungGesamt = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.buMehrInfos = New Galnelio.Controls.ButtonLanguage
        CType(Me.trackEinrueckabstand, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'trackEinrueckabstand
        '
        Me.trackEinrueckabstand.Location = New System.Drawing.Point(3, 49)
        Me.trackEinrueckabstand.Maximum = 50
        Me.trackEinrueckabstand.Name = "trackEinrueckabstand"
        Me.trackEinrueckabstand.Size = New System.Drawing.Size(240, 10)
        Me.trackEinrueckabstand.TabIndex = 2
        '
        'textEinrueckabstand
        '
        Me.textEinrueckabstand.AbstandValue = 0
        Me.textEinrueckabstand.AllgemeineHoehe = 23
        Me.textEinrueckabstand.AllowDrop = True
        Me.textEinrueckabstand.AutoCompleteModeTextBox = System.Windows.Forms.AutoCompleteMode.None
        Me.textEinrueckabstand.AutoCompleteSourceTextBox = System.Windows.Forms.AutoCompleteSource.None
        Me.textEinrueckabstand.CheckMinMaxValue = True
        Me.textEinrueckabstand.Enabled = True
        Me.textEinrueckabstand.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.textEinrueckabstand.GT = True
        Me.textEinrueckabstand.Location = New System.Drawing.Point(3, 24)
        Me.textEinrueckabstand.LocationDesc = New System.Drawing.Point(0, 1)
        Me.textEinrueckabstand.Margin = New System.Windows.Forms.Padding(3, 2, 3, 2)
        Me.textEinrueckabstand.MaxLength = 15
        Me.textEinrueckabstand.Name = "textEinrueckabstand"
        Me.textEinrueckabstand.NotEmpty = True
        Me.textEinrueckabstand.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.textEinrueckabstand.Size = New System.Drawing.Size(240, 20)
        Me.textEinrueckabstand.TabIndex = 1
        Me.textEinrueckabstand.TextKey = Nothing
        Me.textEinrueckabstand.TextKeyDescription = "Global__Auflast"
        Me.textEinrueckabstand.TextKeyValue = "UserGestellsystemkonfigurationAufdach__Neigung_Sekundaer"
        Me.textEinrueckabstand.TextUnit = "Global_°"
        Me.textEinrueckabstand.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlNachStellen1
        Me.textEinrueckabstand.WidthDescription = 170
        Me.textEinrueckabstand.WidthUnit = 30
        Me.textEinrueckabstand.WidthValue = 80
        Me.textEinrueckabstand.ZeroIsAllowed = True
        Me.textEinrueckabstand.MinValue = New Decimal(New Integer() {20, 0, 0, 0})
        Me.textEinrueckabstand.MaxValue = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'labelEinrueckabstand
        '
        Me.labelEinrueckabstand.ForeColor = System.Drawing.Color.Black
        Me.labelEinrueckabstand.Location = New System.Drawing.Point(3, 97)
        Me.labelEinrueckabstand.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labelEinrueckabstand.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelEinrueckabstand.Name = "labelEinrueckabstand"
        Me.labelEinrueckabstand.Size = New System.Drawing.Size(240, 20)
        Me.labelEinrueckabstand.TabIndex = 3
        Me.labelEinrueckabstand.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labelEinrueckabstand.TextKey = Nothing
        Me.labelEinrueckabstand.TextKeyDescription = "Global__Auflast"
        Me.labelEinrueckabstand.TextKeyValue = "Global__Aufstellwinkel"
        Me.labelEinrueckabstand.TextKeyUnit = Nothing
        Me.labelEinrueckabstand.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen1
        Me.labelEinrueckabstand.WidthDescription = 170
        Me.labelEinrueckabstand.WidthUnit = 30
        Me.labelEinrueckabstand.WidthValue = 80
        '
        'labelAufstellwinkel
        '
        Me.labelAufstellwinkel.ForeColor = System.Drawing.Color.Black
        Me.labelAufstellwinkel.Location = New System.Drawing.Point(3, 122)
        Me.labelAufstellwinkel.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labelAufstellwinkel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelAufstellwinkel.Name = "labelAufstellwinkel"
        Me.labelAufstellwinkel.Size = New System.Drawing.Size(240, 20)
        Me.labelAufstellwinkel.TabIndex = 3
        Me.labelAufstellwinkel.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labelAufstellwinkel.TextKey = Nothing
        Me.labelAufstellwinkel.TextKeyDescription = "Global__Aufstellwinkel"
        Me.labelAufstellwinkel.TextKeyValue = "Global__Aufstellwinkel"
        Me.labelAufstellwinkel.TextKeyUnit = "Global_°"
        Me.labelAufstellwinkel.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen1
        Me.labelAufstellwinkel.WidthDescription = 170
        Me.labelAufstellwinkel.WidthUnit = 30
        Me.labelAufstellwinkel.WidthValue = 80
        '
        'labelModulneigungGesamt
        '
        Me.labelModulneigungGesamt.ForeColor = System.Drawing.Color.Black
        Me.labelModulneigungGesamt.Location = New System.Drawing.Point(3, 147)
        Me.labelModulneigungGesamt.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labelModulneigungGesamt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelModulneigungGesamt.Name = "labelModulneigungGesamt"
        Me.labelModulneigungGesamt.Size = New System.Drawing.Size(240, 20)
        Me.labelModulneigungGesamt.TabIndex = 4
        Me.labelModulneigungGesamt.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labelModulneigungGesamt.TextKey = Nothing
        Me.labelModulneigungGesamt.TextKeyDescription = "UserModulkonfiguration__Neigungwinkel_Dach"
        Me.labelModulneigungGesamt.TextKeyValue = "Global__Aufstellwinkel"
        Me.labelModulneigungGesamt.TextKeyUnit = "Global_°"
        Me.labelModulneigungGesamt.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen1
        Me.labelModulneigungGesamt.WidthDescription = 170
        Me.labelModulneigungGesamt.WidthUnit = 30
        Me.labelModulneigungGesamt.WidthValue = 80
        '
        'buMehrInfos
        '
        Me.buMehrInfos.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.buMehrInfos.AllowDrop = True
        Me.buMehrInfos.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.buMehrInfos.Cursor = System.Windows.Forms.Cursors.Default
        Me.buMehrInfos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.buMehrInfos.Location = New System.Drawing.Point(3, 172)
        Me.buMehrInfos.Name = "buMehrInfos"
        Me.buMehrInfos.Size = New System.Drawing.Size(200, 23)
        Me.buMehrInfos.TabIndex = 168
        Me.buMehrInfos.TextKey = ""
        Me.buMehrInfos.ToolTipTextNummer = Nothing
        '
        'UserGestellsystemkonfigurationFixZ
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.labelEinrueckabstand)
        Me.Controls.Add(Me.labelModulneigungGesamt)
        Me.Controls.Add(Me.labelAufstellwinkel)
        Me.Controls.Add(Me.textEinrueckabstand)
        Me.Controls.Add(Me.trackEinrueckabstand)
        Me.Controls.Add(Me.buMehrInfos)
        Me.Name = "UserGestellsystemkonfigurationFixZ"
        Me.Size = New System.Drawing.Size(250, 180)
        CType(Me.trackEinrueckabstand, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents trackEinrueckabstand As System.Windows.Forms.TrackBar
    Friend WithEvents textEinrueckabstand As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labelEinrueckabstand As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labelAufstellwinkel As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labelModulneigungGesamt As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents buMehrInfos As Galnelio.Controls.ButtonLanguage

End Class
