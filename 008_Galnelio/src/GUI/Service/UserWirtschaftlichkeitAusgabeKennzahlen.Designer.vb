Namespace GUI.Service
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UserWirtschaftlichkeitAusgabeKennzahlen
    Inherits Galnelio.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents grpKennzahlen As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labEigenkapitalrendite As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labDynamischeAmortation As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labGesamtkapitalrendite As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labKapitalwert As Galnelio.Controls.LabelDescriptionValueUnitLanguage

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpKennzahlen = New Galnelio.Controls.GroupBoxLanguage()
        Me.labEigenkapitalrendite = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labKapitalwert = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labGesamtkapitalrendite = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labDynamischeAmortation = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.grpKennzahlen.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpKennzahlen
        '
        Me.grpKennzahlen.BackColor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.grpKennzahlen.Controls.Add(Me.labDynamischeAmortation)
        Me.grpKennzahlen.Controls.Add(Me.labGesamtkapitalrendite)
        Me.grpKennzahlen.Controls.Add(Me.labKapitalwert)
        Me.grpKennzahlen.Controls.Add(Me.labEigenkapitalrendite)
        Me.grpKennzahlen.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpKennzahlen.DrawFooter = False
        Me.grpKennzahlen.Location = New System.Drawing.Point(0, 0)
        Me.grpKennzahlen.Margin = New System.Windows.Forms.Padding(0)
        Me.grpKennzahlen.Name = "grpKennzahlen"
        Me.grpKennzahlen.Padding = New System.Windows.Forms.Padding(8, 28, 8, 0)
        Me.grpKennzahlen.Size = New System.Drawing.Size(460, 160)
        Me.grpKennzahlen.TabIndex = 0
        Me.grpKennzahlen.TextKey = ""
        '
        'labEigenkapitalrendite
        '
        Me.labEigenkapitalrendite.AllowDrop = True
        Me.labEigenkapitalrendite.Location = New System.Drawing.Point(11, 60)
        Me.labEigenkapitalrendite.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labEigenkapitalrendite.Name = "labEigenkapitalrendite"
        Me.labEigenkapitalrendite.Size = New System.Drawing.Size(439, 23)
        Me.labEigenkapitalrendite.TabIndex = 2
        Me.labEigenkapitalrendite.TextKey = Nothing
        Me.labEigenkapitalrendite.TextKeyDescription = ""
        Me.labEigenkapitalrendite.TextKeyUnit = ""
        Me.labEigenkapitalrendite.TextKeyValue = ""
        Me.labEigenkapitalrendite.TextValue = ""
        Me.labEigenkapitalrendite.UseTextKey = False
        Me.labEigenkapitalrendite.WidthDescription = 300
        Me.labEigenkapitalrendite.WidthUnit = 60
        Me.labEigenkapitalrendite.WidthValue = 75
        '
        'labKapitalwert
        '
        Me.labKapitalwert.AllowDrop = True
        Me.labKapitalwert.Location = New System.Drawing.Point(11, 31)
        Me.labKapitalwert.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellenMitTausendertrennzeichen
        Me.labKapitalwert.Name = "labKapitalwert"
        Me.labKapitalwert.Size = New System.Drawing.Size(439, 23)
        Me.labKapitalwert.TabIndex = 3
        Me.labKapitalwert.TextKey = Nothing
        Me.labKapitalwert.TextKeyDescription = ""
        Me.labKapitalwert.TextKeyUnit = ""
        Me.labKapitalwert.TextKeyValue = ""
        Me.labKapitalwert.TextValue = ""
        Me.labKapitalwert.UseTextKey = False
        Me.labKapitalwert.WidthDescription = 300
        Me.labKapitalwert.WidthUnit = 60
        Me.labKapitalwert.WidthValue = 75
        '
        'labGesamtkapitalrendite
        '
        Me.labGesamtkapitalrendite.AllowDrop = True
        Me.labGesamtkapitalrendite.Location = New System.Drawing.Point(11, 89)
        Me.labGesamtkapitalrendite.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labGesamtkapitalrendite.Name = "labGesamtkapitalrendite"
        Me.labGesamtkapitalrendite.Size = New System.Drawing.Size(439, 23)
        Me.labGesamtkapitalrendite.TabIndex = 4
        Me.labGesamtkapitalrendite.TextKey = Nothing
        Me.labGesamtkapitalrendite.TextKeyDescription = ""
        Me.labGesamtkapitalrendite.TextKeyUnit = ""
        Me.labGesamtkapitalrendite.TextKeyValue = ""
        Me.labGesamtkapitalrendite.TextValue = ""
        Me.labGesamtkapitalrendite.UseTextKey = False
        Me.labGesamtkapitalrendite.WidthDescription = 300
        Me.labGesamtkapitalrendite.WidthUnit = 60
        Me.labGesamtkapitalrendite.WidthValue = 75
        '
        'labDynamischeAmortation
        '
        Me.labDynamischeAmortation.AllowDrop = True
        Me.labDynamischeAmortation.Location = New System.Drawing.Point(11, 118)
        Me.labDynamischeAmortation.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labDynamischeAmortation.Name = "labDynamischeAmortation"
        Me.labDynamischeAmortation.Size = New System.Drawing.Size(439, 23)
        Me.labDynamischeAmortation.TabIndex = 5
        Me.labDynamischeAmortation.TextKey = Nothing
        Me.labDynamischeAmortation.TextKeyDescription = ""
        Me.labDynamischeAmortation.TextKeyUnit = ""
        Me.labDynamischeAmortation.TextKeyValue = ""
        Me.labDynamischeAmortation.TextValue = ""
        Me.labDynamischeAmortation.UseTextKey = False
        Me.labDynamischeAmortation.WidthDescription = 300
        Me.labDynamischeAmortation.WidthUnit = 60
        Me.labDynamischeAmortation.WidthValue = 75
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
        'UserWirtschaftlichkeitAusgabeKennzahlen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.grpKennzahlen)
        Me.Name = "UserWirtschaftlichkeitAusgabeKennzahlen"
        Me.Size = New System.Drawing.Size(460, 160)
        Me.TextKey = ""
        Me.grpKennzahlen.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
