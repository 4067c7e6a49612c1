Namespace GUI.Service
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserWirtschaftlichkeitAusgabeBetriebskosten
        Inherits Galnelio.UserControl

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
        Me.grpKennzahlen = New Galnelio.Controls.GroupBoxLanguage
        Me.labReparaturrückstellung_EuroProJahr = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labBetriebskostensteigerung_prozentProJahr = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.TextBoxDescValueUnitLanguage1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Me.grpKennzahlen.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpKennzahlen
        '
        Me.grpKennzahlen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.grpKennzahlen.Controls.Add(Me.labReparaturrückstellung_EuroProJahr)
        Me.grpKennzahlen.Controls.Add(Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent)
        Me.grpKennzahlen.Controls.Add(Me.labBetriebskostensteigerung_prozentProJahr)
        Me.grpKennzahlen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpKennzahlen.DrawFooter = False
        Me.grpKennzahlen.Location = New System.Drawing.Point(0, 0)
        Me.grpKennzahlen.Margin = New System.Windows.Forms.Padding(0)
        Me.grpKennzahlen.Name = "grpKennzahlen"
        Me.grpKennzahlen.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpKennzahlen.Size = New System.Drawing.Size(460, 125)
        Me.grpKennzahlen.TabIndex = 0
        Me.grpKennzahlen.TextKey = "lpSTR_WIRTSCHAFTLICHKEIT_KENNZAHLEN"
        '
        'labReparaturrückstellung_EuroProJahr
        '
        Me.labReparaturrückstellung_EuroProJahr.AllowDrop = True
        Me.labReparaturrückstellung_EuroProJahr.Location = New System.Drawing.Point(11, 89)
        Me.labReparaturrückstellung_EuroProJahr.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
        Me.labReparaturrückstellung_EuroProJahr.Name = "labReparaturrückstellung_EuroProJahr"
        Me.labReparaturrückstellung_EuroProJahr.Size = New System.Drawing.Size(439, 23)
        Me.labReparaturrückstellung_EuroProJahr.TabIndex = 4
        Me.labReparaturrückstellung_EuroProJahr.TextKey = Nothing
        Me.labReparaturrückstellung_EuroProJahr.TextKeyDescription = "lpSTR_WIRTSCHAFTLICHKEIT_REPARATURRUECKSTELLUNG"
        Me.labReparaturrückstellung_EuroProJahr.TextKeyUnit = "lpSTR_WIRTSCHAFTLICHKEIT_PREIS"
        Me.labReparaturrückstellung_EuroProJahr.TextKeyValue = ""
        Me.labReparaturrückstellung_EuroProJahr.TextValue = ""
        Me.labReparaturrückstellung_EuroProJahr.UseTextKey = False
        Me.labReparaturrückstellung_EuroProJahr.WidthDescription = 300
        Me.labReparaturrückstellung_EuroProJahr.WidthUnit = 60
        Me.labReparaturrückstellung_EuroProJahr.WidthValue = 75
        '
        'labBetriebskostenBezogenAufDieInvestitionssumme_prozent
        '
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.AllowDrop = True
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.Location = New System.Drawing.Point(11, 31)
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen1
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.Name = "labBetriebskostenBezogenAufDieInvestitionssumme_prozent"
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.Size = New System.Drawing.Size(439, 23)
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.TabIndex = 3
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.TextKey = Nothing
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.TextKeyDescription = "lpSTR_WIRTSCHAFTLICHKEIT_BETRIEBSKOSTEN_BEZOGEN_AUF_DIE_INVESTITIONSSUMME"
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.TextKeyUnit = "lpSTR_WIRTSCHAFTLICHKEIT_PROZENT"
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.TextKeyValue = ""
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.TextValue = ""
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.UseTextKey = False
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.WidthDescription = 300
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.WidthUnit = 60
        Me.labBetriebskostenBezogenAufDieInvestitionssumme_prozent.WidthValue = 75
        '
        'labBetriebskostensteigerung_prozentProJahr
        '
        Me.labBetriebskostensteigerung_prozentProJahr.AllowDrop = True
        Me.labBetriebskostensteigerung_prozentProJahr.Location = New System.Drawing.Point(11, 60)
        Me.labBetriebskostensteigerung_prozentProJahr.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen1
        Me.labBetriebskostensteigerung_prozentProJahr.Name = "labBetriebskostensteigerung_prozentProJahr"
        Me.labBetriebskostensteigerung_prozentProJahr.Size = New System.Drawing.Size(439, 23)
        Me.labBetriebskostensteigerung_prozentProJahr.TabIndex = 2
        Me.labBetriebskostensteigerung_prozentProJahr.TextKey = Nothing
        Me.labBetriebskostensteigerung_prozentProJahr.TextKeyDescription = "lpSTR_WIRTSCHAFTLICHKEIT_BETRIEBSKOSTENSTEIGERUNG"
        Me.labBetriebskostensteigerung_prozentProJahr.TextKeyUnit = "lpSTR_WIRTSCHAFTLICHKEIT_PROZENT"
        Me.labBetriebskostensteigerung_prozentProJahr.TextKeyValue = ""
        Me.labBetriebskostensteigerung_prozentProJahr.TextValue = ""
        Me.labBetriebskostensteigerung_prozentProJahr.UseTextKey = False
        Me.labBetriebskostensteigerung_prozentProJahr.WidthDescription = 300
        Me.labBetriebskostensteigerung_prozentProJahr.WidthUnit = 60
        Me.labBetriebskostensteigerung_prozentProJahr.WidthValue = 75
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
        Me.TextBoxDescValueUnitLanguage1.TextUnit = "lpSTR_WIRTSCHAFTLICHKEIT_PREIS"
        Me.TextBoxDescValueUnitLanguage1.WidthDescription = 150
        '
        'UserWirtschaftlichkeitAusgabeBetriebskosten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpKennzahlen)
        Me.Name = "UserWirtschaftlichkeitAusgabeBetriebskosten"
        Me.Size = New System.Drawing.Size(460, 125)
        Me.TextKey = ""
        Me.grpKennzahlen.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents grpKennzahlen As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labBetriebskostensteigerung_prozentProJahr As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labReparaturrückstellung_EuroProJahr As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labBetriebskostenBezogenAufDieInvestitionssumme_prozent As Galnelio.Controls.LabelDescriptionValueUnitLanguage

End Class
End Namespace
