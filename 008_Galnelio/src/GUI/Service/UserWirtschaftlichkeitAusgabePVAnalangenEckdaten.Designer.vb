Namespace GUI.Service
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserWirtschaftlichkeitAusgabePVAnalangenEckdaten
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpKennzahlen = New Galnelio.Controls.GroupBoxLanguage
        Me.labInbetriebnamne = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labLeistungsverlustGesamt_prozent = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labSpezErtrag_kWh_kwp = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labAnlagentyp = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labAnlagengroesse_kWp = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labWirtschaftlicheNutzungsdauer = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labEinspeisungLautEEG_Euro_kWh = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labEinspeisungNachDemEEG_Euro_kWh = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.TextBoxDescValueUnitLanguage1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.grpKennzahlen.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpKennzahlen
        '
        Me.grpKennzahlen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.grpKennzahlen.Controls.Add(Me.labEinspeisungNachDemEEG_Euro_kWh)
        Me.grpKennzahlen.Controls.Add(Me.labEinspeisungLautEEG_Euro_kWh)
        Me.grpKennzahlen.Controls.Add(Me.labWirtschaftlicheNutzungsdauer)
        Me.grpKennzahlen.Controls.Add(Me.labAnlagengroesse_kWp)
        Me.grpKennzahlen.Controls.Add(Me.labAnlagentyp)
        Me.grpKennzahlen.Controls.Add(Me.labSpezErtrag_kWh_kwp)
        Me.grpKennzahlen.Controls.Add(Me.labLeistungsverlustGesamt_prozent)
        Me.grpKennzahlen.Controls.Add(Me.labInbetriebnamne)
        Me.grpKennzahlen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpKennzahlen.DrawFooter = False
        Me.grpKennzahlen.Location = New System.Drawing.Point(0, 0)
        Me.grpKennzahlen.Margin = New System.Windows.Forms.Padding(0)
        Me.grpKennzahlen.Name = "grpKennzahlen"
        Me.grpKennzahlen.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpKennzahlen.Size = New System.Drawing.Size(460, 284)
        Me.grpKennzahlen.TabIndex = 0
        Me.grpKennzahlen.TextKey = "wirtschaftlichkeit_anlangenEckdaten"
        '
        'labInbetriebnamne
        '
        Me.labInbetriebnamne.AllowDrop = True
        Me.labInbetriebnamne.Location = New System.Drawing.Point(11, 147)
        Me.labInbetriebnamne.Name = "labInbetriebnamne"
        Me.labInbetriebnamne.PaddingBetweenValueAndUnit = 0
        Me.labInbetriebnamne.Size = New System.Drawing.Size(424, 23)
        Me.labInbetriebnamne.TabIndex = 12
        Me.labInbetriebnamne.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleLeft
        Me.labInbetriebnamne.TextKey = Nothing
        Me.labInbetriebnamne.TextKeyDescription = "wirtschaftlichkeit_inbetriebname"
        Me.labInbetriebnamne.TextKeyUnit = ""
        Me.labInbetriebnamne.TextKeyValue = ""
        Me.labInbetriebnamne.TextValue = ""
        Me.labInbetriebnamne.UseTextKey = False
        Me.labInbetriebnamne.WidthDescription = 300
        Me.labInbetriebnamne.WidthUnit = 0
        Me.labInbetriebnamne.WidthValue = 122
        '
        'labLeistungsverlustGesamt_prozent
        '
        Me.labLeistungsverlustGesamt_prozent.AllowDrop = True
        Me.labLeistungsverlustGesamt_prozent.Location = New System.Drawing.Point(11, 118)
        Me.labLeistungsverlustGesamt_prozent.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labLeistungsverlustGesamt_prozent.Name = "labLeistungsverlustGesamt_prozent"
        Me.labLeistungsverlustGesamt_prozent.Size = New System.Drawing.Size(439, 23)
        Me.labLeistungsverlustGesamt_prozent.TabIndex = 5
        Me.labLeistungsverlustGesamt_prozent.TextKey = Nothing
        Me.labLeistungsverlustGesamt_prozent.TextKeyDescription = "wirtschaftlichkeit_leistungsverlustGesamt_prozent"
        Me.labLeistungsverlustGesamt_prozent.TextKeyUnit = ""
        Me.labLeistungsverlustGesamt_prozent.TextKeyValue = ""
        Me.labLeistungsverlustGesamt_prozent.TextValue = ""
        Me.labLeistungsverlustGesamt_prozent.UseTextKey = False
        Me.labLeistungsverlustGesamt_prozent.WidthDescription = 300
        Me.labLeistungsverlustGesamt_prozent.WidthUnit = 60
        Me.labLeistungsverlustGesamt_prozent.WidthValue = 75
        '
        'labSpezErtrag_kWh_kwp
        '
        Me.labSpezErtrag_kWh_kwp.AllowDrop = True
        Me.labSpezErtrag_kWh_kwp.Location = New System.Drawing.Point(11, 89)
        Me.labSpezErtrag_kWh_kwp.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labSpezErtrag_kWh_kwp.Name = "labSpezErtrag_kWh_kwp"
        Me.labSpezErtrag_kWh_kwp.Size = New System.Drawing.Size(439, 23)
        Me.labSpezErtrag_kWh_kwp.TabIndex = 4
        Me.labSpezErtrag_kWh_kwp.TextKey = Nothing
        Me.labSpezErtrag_kWh_kwp.TextKeyDescription = "wirtschaftlichkeit_spezErtrag_kWh_kwp"
        Me.labSpezErtrag_kWh_kwp.TextKeyUnit = ""
        Me.labSpezErtrag_kWh_kwp.TextKeyValue = ""
        Me.labSpezErtrag_kWh_kwp.TextValue = ""
        Me.labSpezErtrag_kWh_kwp.UseTextKey = False
        Me.labSpezErtrag_kWh_kwp.WidthDescription = 300
        Me.labSpezErtrag_kWh_kwp.WidthUnit = 60
        Me.labSpezErtrag_kWh_kwp.WidthValue = 75
        '
        'labAnlagentyp
        '
        Me.labAnlagentyp.AllowDrop = True
        Me.labAnlagentyp.Location = New System.Drawing.Point(11, 31)
        Me.labAnlagentyp.Name = "labAnlagentyp"
        Me.labAnlagentyp.PaddingBetweenValueAndUnit = 0
        Me.labAnlagentyp.Size = New System.Drawing.Size(424, 23)
        Me.labAnlagentyp.TabIndex = 3
        Me.labAnlagentyp.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleLeft
        Me.labAnlagentyp.TextKey = Nothing
        Me.labAnlagentyp.TextKeyDescription = "wirtschaftlichkeit_anlagentyp"
        Me.labAnlagentyp.TextKeyUnit = ""
        Me.labAnlagentyp.TextKeyValue = ""
        Me.labAnlagentyp.TextValue = ""
        Me.labAnlagentyp.WidthDescription = 300
        Me.labAnlagentyp.WidthUnit = 0
        Me.labAnlagentyp.WidthValue = 122
        '
        'labAnlagengroesse_kWp
        '
        Me.labAnlagengroesse_kWp.AllowDrop = True
        Me.labAnlagengroesse_kWp.Location = New System.Drawing.Point(11, 60)
        Me.labAnlagengroesse_kWp.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labAnlagengroesse_kWp.Name = "labAnlagengroesse_kWp"
        Me.labAnlagengroesse_kWp.Size = New System.Drawing.Size(439, 23)
        Me.labAnlagengroesse_kWp.TabIndex = 2
        Me.labAnlagengroesse_kWp.TextKey = Nothing
        Me.labAnlagengroesse_kWp.TextKeyDescription = "wirtschaftlichkeit_anlagengroesse_kWp"
        Me.labAnlagengroesse_kWp.TextKeyUnit = ""
        Me.labAnlagengroesse_kWp.TextKeyValue = ""
        Me.labAnlagengroesse_kWp.TextValue = ""
        Me.labAnlagengroesse_kWp.UseTextKey = False
        Me.labAnlagengroesse_kWp.WidthDescription = 300
        Me.labAnlagengroesse_kWp.WidthUnit = 60
        Me.labAnlagengroesse_kWp.WidthValue = 75
        '
        'labWirtschaftlicheNutzungsdauer
        '
        Me.labWirtschaftlicheNutzungsdauer.AllowDrop = True
        Me.labWirtschaftlicheNutzungsdauer.Location = New System.Drawing.Point(11, 176)
        Me.labWirtschaftlicheNutzungsdauer.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labWirtschaftlicheNutzungsdauer.Name = "labWirtschaftlicheNutzungsdauer"
        Me.labWirtschaftlicheNutzungsdauer.Size = New System.Drawing.Size(439, 23)
        Me.labWirtschaftlicheNutzungsdauer.TabIndex = 7
        Me.labWirtschaftlicheNutzungsdauer.TextKey = Nothing
        Me.labWirtschaftlicheNutzungsdauer.TextKeyDescription = "wirtschaftlichkeit_wirtschaftlicheNutzungsdauer"
        Me.labWirtschaftlicheNutzungsdauer.TextKeyUnit = ""
        Me.labWirtschaftlicheNutzungsdauer.TextKeyValue = ""
        Me.labWirtschaftlicheNutzungsdauer.TextValue = ""
        Me.labWirtschaftlicheNutzungsdauer.UseTextKey = False
        Me.labWirtschaftlicheNutzungsdauer.WidthDescription = 300
        Me.labWirtschaftlicheNutzungsdauer.WidthUnit = 60
        Me.labWirtschaftlicheNutzungsdauer.WidthValue = 75
        '
        'labEinspeisungLautEEG_Euro_kWh
        '
        Me.labEinspeisungLautEEG_Euro_kWh.AllowDrop = True
        Me.labEinspeisungLautEEG_Euro_kWh.Location = New System.Drawing.Point(11, 205)
        Me.labEinspeisungLautEEG_Euro_kWh.Name = "labEinspeisungLautEEG_Euro_kWh"
        Me.labEinspeisungLautEEG_Euro_kWh.Size = New System.Drawing.Size(439, 23)
        Me.labEinspeisungLautEEG_Euro_kWh.TabIndex = 8
        Me.labEinspeisungLautEEG_Euro_kWh.TextKey = Nothing
        Me.labEinspeisungLautEEG_Euro_kWh.TextKeyDescription = "wirtschaftlichkeit_einspeisungLautEEG_Euro_kWh"
        Me.labEinspeisungLautEEG_Euro_kWh.TextKeyUnit = "Euro_kWh"
        Me.labEinspeisungLautEEG_Euro_kWh.TextKeyValue = ""
        Me.labEinspeisungLautEEG_Euro_kWh.TextValue = ""
        Me.labEinspeisungLautEEG_Euro_kWh.UseTextKey = False
        Me.labEinspeisungLautEEG_Euro_kWh.WidthDescription = 300
        Me.labEinspeisungLautEEG_Euro_kWh.WidthUnit = 60
        Me.labEinspeisungLautEEG_Euro_kWh.WidthValue = 75
        '
        'labEinspeisungNachDemEEG_Euro_kWh
        '
        Me.labEinspeisungNachDemEEG_Euro_kWh.AllowDrop = True
        Me.labEinspeisungNachDemEEG_Euro_kWh.Location = New System.Drawing.Point(11, 234)
        Me.labEinspeisungNachDemEEG_Euro_kWh.Name = "labEinspeisungNachDemEEG_Euro_kWh"
        Me.labEinspeisungNachDemEEG_Euro_kWh.Size = New System.Drawing.Size(439, 23)
        Me.labEinspeisungNachDemEEG_Euro_kWh.TabIndex = 9
        Me.labEinspeisungNachDemEEG_Euro_kWh.TextKey = Nothing
        Me.labEinspeisungNachDemEEG_Euro_kWh.TextKeyDescription = "wirtschaftlichkeit_EinspeisungNachDemEEG_Euro_kWh"
        Me.labEinspeisungNachDemEEG_Euro_kWh.TextKeyUnit = "Euro_kWh"
        Me.labEinspeisungNachDemEEG_Euro_kWh.TextKeyValue = ""
        Me.labEinspeisungNachDemEEG_Euro_kWh.TextValue = ""
        Me.labEinspeisungNachDemEEG_Euro_kWh.UseTextKey = False
        Me.labEinspeisungNachDemEEG_Euro_kWh.WidthDescription = 300
        Me.labEinspeisungNachDemEEG_Euro_kWh.WidthUnit = 60
        Me.labEinspeisungNachDemEEG_Euro_kWh.WidthValue = 75
        '
        'TextBoxDescValueUnitLanguage1
        '
        Me.TextBoxDescValueUnitLanguage1.AllgemeineHoehe = 23
        Me.TextBoxDescValueUnitLanguage1.AllowDrop = True
        Me.TextBoxDescValueUnitLanguage1.ForeColor = System.Drawing.Color.Black
        Me.TextBoxDescValueUnitLanguage1.Location = New System.Drawing.Point(47, 55)
        Me.TextBoxDescValueUnitLanguage1.Name = "TextBoxDescValueUnitLanguage1"
        Me.TextBoxDescValueUnitLanguage1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.TextBoxDescValueUnitLanguage1.Size = New System.Drawing.Size(310, 23)
        Me.TextBoxDescValueUnitLanguage1.TabIndex = 2
        Me.TextBoxDescValueUnitLanguage1.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.TextBoxDescValueUnitLanguage1.TextKey = Nothing
        Me.TextBoxDescValueUnitLanguage1.TextKeyValue = "TextBoxDescValueUnitLanguage1"
        Me.TextBoxDescValueUnitLanguage1.TextUnit = ""
        Me.TextBoxDescValueUnitLanguage1.WidthDescription = 150
        '
        'UserWirtschaftlichkeitAusgabePVAnalangenEckdaten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpKennzahlen)
        Me.Name = "UserWirtschaftlichkeitAusgabePVAnalangenEckdaten"
        Me.Size = New System.Drawing.Size(460, 284)
        Me.TextKey = ""
        Me.grpKennzahlen.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpKennzahlen As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labAnlagengroesse_kWp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labLeistungsverlustGesamt_prozent As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labSpezErtrag_kWh_kwp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labAnlagentyp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labEinspeisungNachDemEEG_Euro_kWh As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labEinspeisungLautEEG_Euro_kWh As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labWirtschaftlicheNutzungsdauer As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labInbetriebnamne As Galnelio.Controls.LabelDescriptionValueUnitLanguage

End Class
End Namespace
