Imports Galnelio.Globals

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAuslegung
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
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAuslegung))
    Me.labAnzahlWR = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Me.labAnzahlModule = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Me.labLeistungsverhaeltnis = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Me.labPR = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Me.labGesamtLeistung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Me.labSpezErtrag = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Me.SuspendLayout()
    '
    'buFrmBaseOk
    '
    Me.buFrmBaseOk.Location = New System.Drawing.Point(19, 389)
    '
    'buFrmBaseClose
    '
    Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
    Me.buFrmBaseClose.Location = New System.Drawing.Point(253, 208)
    Me.buFrmBaseClose.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
    '
    'buFrmBaseApply
    '
    Me.buFrmBaseApply.Location = New System.Drawing.Point(-92, 386)
    '
    'labAnzahlWR
    '
    Me.labAnzahlWR.ForeColor = System.Drawing.Color.Black
    Me.labAnzahlWR.Location = New System.Drawing.Point(10, 152)
    Me.labAnzahlWR.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
    Me.labAnzahlWR.Name = "labAnzahlWR"
    Me.labAnzahlWR.Size = New System.Drawing.Size(325, 23)
    Me.labAnzahlWR.TabIndex = 32
    Me.labAnzahlWR.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
    Me.labAnzahlWR.TextKey = Nothing
    Me.labAnzahlWR.TextKeyDescription = "8961"
    Me.labAnzahlWR.TextKeyValue = "15554"
    Me.labAnzahlWR.TextKeyUnit = ""
    Me.labAnzahlWR.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
    Me.labAnzahlWR.WidthUnit = 40
    Me.labAnzahlWR.WidthValue = 75
    '
    'labAnzahlModule
    '
    Me.labAnzahlModule.Location = New System.Drawing.Point(10, 180)
    Me.labAnzahlModule.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
    Me.labAnzahlModule.Name = "labAnzahlModule"
    Me.labAnzahlModule.Size = New System.Drawing.Size(325, 23)
    Me.labAnzahlModule.TabIndex = 28
    Me.labAnzahlModule.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
    Me.labAnzahlModule.TextKey = Nothing
    Me.labAnzahlModule.TextKeyDescription = "9092"
    Me.labAnzahlModule.TextKeyValue = "15554"
    Me.labAnzahlModule.TextKeyUnit = ""
    Me.labAnzahlModule.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
    Me.labAnzahlModule.WidthDescription = 150
    Me.labAnzahlModule.WidthUnit = 40
    Me.labAnzahlModule.WidthValue = 125
    '
    'labLeistungsverhaeltnis
    '
    Me.labLeistungsverhaeltnis.Location = New System.Drawing.Point(10, 68)
    Me.labLeistungsverhaeltnis.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
    Me.labLeistungsverhaeltnis.Name = "labLeistungsverhaeltnis"
    Me.labLeistungsverhaeltnis.Size = New System.Drawing.Size(325, 23)
    Me.labLeistungsverhaeltnis.TabIndex = 27
    Me.labLeistungsverhaeltnis.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
    Me.labLeistungsverhaeltnis.TextKey = Nothing
    Me.labLeistungsverhaeltnis.TextKeyDescription = "9250"
    Me.labLeistungsverhaeltnis.TextKeyUnit = "%"
    Me.labLeistungsverhaeltnis.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
    Me.labLeistungsverhaeltnis.WidthDescription = 115
    Me.labLeistungsverhaeltnis.WidthUnit = 40
    Me.labLeistungsverhaeltnis.WidthValue = 160
    '
    'labPR
    '
    Me.labPR.Location = New System.Drawing.Point(10, 40)
    Me.labPR.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
    Me.labPR.Name = "labPR"
    Me.labPR.Size = New System.Drawing.Size(325, 23)
    Me.labPR.TabIndex = 26
    Me.labPR.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
    Me.labPR.TextKey = Nothing
    Me.labPR.TextKeyDescription = "63419"
    Me.labPR.TextKeyUnit = "%"
    Me.labPR.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
    Me.labPR.WidthDescription = 165
    Me.labPR.WidthUnit = 40
    Me.labPR.WidthValue = 110
    '
    'labGesamtLeistung
    '
    Me.labGesamtLeistung.Location = New System.Drawing.Point(10, 96)
    Me.labGesamtLeistung.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
    Me.labGesamtLeistung.Name = "labGesamtLeistung"
    Me.labGesamtLeistung.Size = New System.Drawing.Size(325, 23)
    Me.labGesamtLeistung.TabIndex = 24
    Me.labGesamtLeistung.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
    Me.labGesamtLeistung.TextKey = Nothing
    Me.labGesamtLeistung.TextKeyDescription = "63872"
    Me.labGesamtLeistung.TextKeyValue = "15554"
    Me.labGesamtLeistung.TextKeyUnit = "kWp"
    Me.labGesamtLeistung.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
    Me.labGesamtLeistung.WidthDescription = 165
    Me.labGesamtLeistung.WidthUnit = 40
    Me.labGesamtLeistung.WidthValue = 110
    '
    'labSpezErtrag
    '
    Me.labSpezErtrag.ForeColor = System.Drawing.Color.Black
    Me.labSpezErtrag.Location = New System.Drawing.Point(10, 124)
    Me.labSpezErtrag.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
    Me.labSpezErtrag.Name = "labSpezErtrag"
    Me.labSpezErtrag.Size = New System.Drawing.Size(348, 23)
    Me.labSpezErtrag.TabIndex = 34
    Me.labSpezErtrag.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
    Me.labSpezErtrag.TextKey = Nothing
    Me.labSpezErtrag.TextKeyDescription = "3194"
    Me.labSpezErtrag.TextKeyValue = "15554"
    Me.labSpezErtrag.TextKeyUnit = "kWh/kW"
    Me.labSpezErtrag.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
    Me.labSpezErtrag.WidthDescription = 115
    Me.labSpezErtrag.WidthUnit = 100
    Me.labSpezErtrag.WidthValue = 160
    '
    'FrmAuslegung
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.ClientSize = New System.Drawing.Size(368, 241)
    Me.Controls.Add(Me.labPR)
    Me.Controls.Add(Me.labLeistungsverhaeltnis)
    Me.Controls.Add(Me.labAnzahlModule)
    Me.Controls.Add(Me.labGesamtLeistung)
    Me.Controls.Add(Me.labAnzahlWR)
    Me.Controls.Add(Me.labSpezErtrag)
    Me.Name = "FrmAuslegung"
    Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
    Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
    Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
    Me.Controls.SetChildIndex(Me.labSpezErtrag, 0)
    Me.Controls.SetChildIndex(Me.labAnzahlWR, 0)
    Me.Controls.SetChildIndex(Me.labGesamtLeistung, 0)
    Me.Controls.SetChildIndex(Me.labAnzahlModule, 0)
    Me.Controls.SetChildIndex(Me.labLeistungsverhaeltnis, 0)
    Me.Controls.SetChildIndex(Me.labPR, 0)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents labAnzahlWR As Galnelio.Controls.LabelDescriptionValueUnitLanguage
  Friend WithEvents labAnzahlModule As Galnelio.Controls.LabelDescriptionValueUnitLanguage
  Friend WithEvents labLeistungsverhaeltnis As Galnelio.Controls.LabelDescriptionValueUnitLanguage
  Friend WithEvents labPR As Galnelio.Controls.LabelDescriptionValueUnitLanguage
  Friend WithEvents labGesamtLeistung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
  Friend WithEvents labSpezErtrag As Galnelio.Controls.LabelDescriptionValueUnitLanguage
End Class
