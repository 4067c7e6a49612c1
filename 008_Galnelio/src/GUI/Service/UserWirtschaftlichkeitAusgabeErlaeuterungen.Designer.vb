Namespace GUI.Service
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserWirtschaftlichkeitAusgabeErlaeuterungen
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpKennzahlen = New Galnelio.Controls.GroupBoxLanguage()
        Me.labInvestitionssumme_Euro = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.grpKennzahlen.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpKennzahlen
        '
        Me.grpKennzahlen.BackColor = System.Drawing.Color.FromArgb(241, 242, 236)
        Me.grpKennzahlen.Controls.Add(Me.labInvestitionssumme_Euro)
        Me.grpKennzahlen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpKennzahlen.DrawFooter = False
        Me.grpKennzahlen.Location = New System.Drawing.Point(0, 0)
        Me.grpKennzahlen.Margin = New System.Windows.Forms.Padding(0)
        Me.grpKennzahlen.Name = "grpKennzahlen"
        Me.grpKennzahlen.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpKennzahlen.Size = New System.Drawing.Size(460, 65)
        Me.grpKennzahlen.TabIndex = 0
        Me.grpKennzahlen.TextKey = "544b9ebd-12e6-4726-aa4f-7e18d22a1821"
        '
        'labInvestitionssumme_Euro
        '
        Me.labInvestitionssumme_Euro.AllowDrop = True
        Me.labInvestitionssumme_Euro.Location = New System.Drawing.Point(11, 31)
        Me.labInvestitionssumme_Euro.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
        Me.labInvestitionssumme_Euro.Name = "labInvestitionssumme_Euro"
        Me.labInvestitionssumme_Euro.Size = New System.Drawing.Size(439, 23)
        Me.labInvestitionssumme_Euro.TabIndex = 2
        Me.labInvestitionssumme_Euro.TextKey = Nothing
        Me.labInvestitionssumme_Euro.TextKeyDescription = "0e9275f2-cf86-455c-8d08-bf7547446363"
        Me.labInvestitionssumme_Euro.TextKeyUnit = "a224fd72-20fb-4f20-acb9-1b698dc19a36"
        Me.labInvestitionssumme_Euro.TextKeyValue = ""
        Me.labInvestitionssumme_Euro.TextValue = ""
        Me.labInvestitionssumme_Euro.UseTextKey = False
        Me.labInvestitionssumme_Euro.WidthDescription = 300
        Me.labInvestitionssumme_Euro.WidthUnit = 60
        Me.labInvestitionssumme_Euro.WidthValue = 75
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
        'UserWirtschaftlichkeitAusgabeErlaeuterungen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpKennzahlen)
        Me.Name = "UserWirtschaftlichkeitAusgabeErlaeuterungen"
        Me.Size = New System.Drawing.Size(460, 65)
        Me.TextKey = "fc9c417e-d2d6-4identifiziert711-a96c-a141f44846b0"
        Me.grpKennzahlen.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpKennzahlen As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labInvestitionssumme_Euro As Galnelio.Controls.LabelDescriptionValueUnitLanguage

End Class
End Namespace
