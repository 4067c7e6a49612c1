<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmVerschaltung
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmVerschaltung))
        Me.labLeistungsverhaeltnis = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labPR = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labGesamtLeistung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labMaxStrangLeistung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(66, 444)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("64362"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(232, 147)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-62, 444)
        '
        'labLeistungsverhaeltnis
        '
        Me.labLeistungsverhaeltnis.AllowDrop = True
        Me.labLeistungsverhaeltnis.Location = New System.Drawing.Point(10, 68)
        Me.labLeistungsverhaeltnis.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labLeistungsverhaeltnis.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labLeistungsverhaeltnis.Name = "labLeistungsverhaeltnis"
        Me.labLeistungsverhaeltnis.Size = New System.Drawing.Size(319, 23)
        Me.labLeistungsverhaeltnis.TabIndex = 27
        Me.labLeistungsverhaeltnis.TextKey = Nothing
        Me.labLeistungsverhaeltnis.TextKeyDescription = "63998"
        Me.labLeistungsverhaeltnis.TextKeyUnit = "33074"
        Me.labLeistungsverhaeltnis.TextKeyValue = "70642"
        Me.labLeistungsverhaeltnis.TextValue = "15554"
        Me.labLeistungsverhaeltnis.WidthDescription = 115
        Me.labLeistungsverhaeltnis.WidthUnit = 40
        Me.labLeistungsverhaeltnis.WidthValue = 160
        '
        'labPR
        '
        Me.labPR.AllowDrop = True
        Me.labPR.Location = New System.Drawing.Point(10, 40)
        Me.labPR.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.labPR.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labPR.Name = "labPR"
        Me.labPR.Size = New System.Drawing.Size(319, 23)
        Me.labPR.TabIndex = 26
        Me.labPR.TextKey = Nothing
        Me.labPR.TextKeyDescription = "64052"
        Me.labPR.TextKeyUnit = "33074"
        Me.labPR.TextKeyValue = "70642"
        Me.labPR.TextValue = "15554"
        Me.labPR.WidthDescription = 115
        Me.labPR.WidthUnit = 40
        Me.labPR.WidthValue = 160
        '
        'labGesamtLeistung
        '
        Me.labGesamtLeistung.AllowDrop = True
        Me.labGesamtLeistung.Location = New System.Drawing.Point(10, 96)
        Me.labGesamtLeistung.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labGesamtLeistung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labGesamtLeistung.Name = "labGesamtLeistung"
        Me.labGesamtLeistung.Size = New System.Drawing.Size(319, 23)
        Me.labGesamtLeistung.TabIndex = 24
        Me.labGesamtLeistung.TextKey = Nothing
        Me.labGesamtLeistung.TextKeyDescription = "64118"
        Me.labGesamtLeistung.TextKeyUnit = "70656"
        Me.labGesamtLeistung.TextKeyValue = "30600"
        Me.labGesamtLeistung.TextValue = "15554"
        Me.labGesamtLeistung.WidthDescription = 115
        Me.labGesamtLeistung.WidthUnit = 40
        Me.labGesamtLeistung.WidthValue = 160
        '
        'labMaxStrangLeistung
        '
        Me.labMaxStrangLeistung.AllowDrop = True
        Me.labMaxStrangLeistung.Location = New System.Drawing.Point(10, 119)
        Me.labMaxStrangLeistung.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxStrangLeistung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labMaxStrangLeistung.Name = "labMaxStrangLeistung"
        Me.labMaxStrangLeistung.Size = New System.Drawing.Size(319, 23)
        Me.labMaxStrangLeistung.TabIndex = 28
        Me.labMaxStrangLeistung.TextKey = Nothing
        Me.labMaxStrangLeistung.TextKeyDescription = "70728"
        Me.labMaxStrangLeistung.TextKeyUnit = "70656"
        Me.labMaxStrangLeistung.TextKeyValue = "30600"
        Me.labMaxStrangLeistung.TextValue = "15554"
        Me.labMaxStrangLeistung.WidthDescription = 115
        Me.labMaxStrangLeistung.WidthUnit = 40
        Me.labMaxStrangLeistung.WidthValue = 160
        '
        'FrmVerschaltung
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(347, 180)
        Me.Controls.Add(Me.labMaxStrangLeistung)
        Me.Controls.Add(Me.labPR)
        Me.Controls.Add(Me.labLeistungsverhaeltnis)
        Me.Controls.Add(Me.labGesamtLeistung)
        Me.Name = "FrmVerschaltung"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.labGesamtLeistung, 0)
        Me.Controls.SetChildIndex(Me.labLeistungsverhaeltnis, 0)
        Me.Controls.SetChildIndex(Me.labPR, 0)
        Me.Controls.SetChildIndex(Me.labMaxStrangLeistung, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labLeistungsverhaeltnis As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labPR As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labGesamtLeistung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labMaxStrangLeistung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
End Class
