<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmFotoaufmassCheck
    Inherits FrmBase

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmFotoaufmassCheck))
        Me.labErstSparren = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labSparrenAbstand = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labDachkonstruktion = New Galnelio.Controls.LabelLanguage()
        Me.ComboDachkonstruktion = New Galnelio.Controls.ComboBox()
        Me.labAusrichtung = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.labDachNeigung = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(242, 348)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(353, 348)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(112, 346)
        '
        'labErstSparren
        '
        Me.labErstSparren.AbstandValue = 0
        Me.labErstSparren.AllgemeineHoehe = 23
        Me.labErstSparren.AllowDrop = True
        Me.labErstSparren.Location = New System.Drawing.Point(16, 69)
        Me.labErstSparren.Margin = New System.Windows.Forms.Padding(20, 0, 0, 0)
        Me.labErstSparren.MaxLength = 6
        Me.labErstSparren.Name = "labErstSparren"
        Me.labErstSparren.NotEmpty = True
        Me.labErstSparren.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labErstSparren.Size = New System.Drawing.Size(240, 23)
        Me.labErstSparren.TabIndex = 6
        Me.labErstSparren.TextKey = Nothing
        Me.labErstSparren.TextKeyDescription = "Sprache.PDF_Labels.Enstsparren"
        Me.labErstSparren.TextKeyValue = "Sprache.PDF_Values.Enstsparren"
        Me.labErstSparren.TextUnit = "mm"
        Me.labErstSparren.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labErstSparren.WidthDescription = 120
        Me.labErstSparren.WidthUnit = 30
        Me.labErstSparren.WidthValue = 90
        '
        'labSparrenAbstand
        '
        Me.labSparrenAbstand.AbstandValue = 0
        Me.labSparrenAbstand.AllgemeineHoehe = 23
        Me.labSparrenAbstand.AllowDrop = True
        Me.labSparrenAbstand.Location = New System.Drawing.Point(16, 92)
        Me.labSparrenAbstand.Margin = New System.Windows.Forms.Padding(350, 0, 0, 0)
        Me.labSparrenAbstand.MaxLength = 6
        Me.labSparrenAbstand.Name = "labSparrenAbstand"
        Me.labSparrenAbstand.NotEmpty = True
        Me.labSparrenAbstand.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labSparrenAbstand.Size = New System.Drawing.Size(240, 23)
        Me.labSparrenAbstand.TabIndex = 7
        Me.labSparrenAbstand.TextKey = Nothing
        Me.labSparrenAbstand.TextKeyDescription = "Sprache.PDF_Labels.Enstsparren"
        Me.labSparrenAbstand.TextKeyValue = "Sprache.PDF_Values.Enstsparren"
        Me.labSparrenAbstand.TextUnit = "mm"
        Me.labSparrenAbstand.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labSparrenAbstand.WidthDescription = 120
        Me.labSparrenAbstand.WidthUnit = 30
        Me.labSparrenAbstand.WidthValue = 90
        '
        'labDachkonstruktion
        '
        Me.labDachkonstruktion.BackColor = System.Drawing.Color.Transparent
        Me.labDachkonstruktion.Font = Global.Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labDachkonstruktion.Location = New System.Drawing.Point(16, 43)
        Me.labDachkonstruktion.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labDachkonstruktion.Name = "labDachkonstruktion"
        Me.labDachkonstruktion.Size = New System.Drawing.Size(115, 23)
        Me.labDachkonstruktion.TabIndex = 65
        Me.labDachkonstruktion.Text = "Dachaufbau:"
        Me.labDachkonstruktion.TextKey = "Dachaufbau:"
        '
        'ComboDachkonstruktion
        '
        Me.ComboDachkonstruktion.Backcolor = System.Drawing.Color.FromArgb(CType(CType(241, Byte), Integer), CType(CType(242, Byte), Integer), CType(CType(236, Byte), Integer))
        Me.ComboDachkonstruktion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboDachkonstruktion.DropDownWidth = 200
        Me.ComboDachkonstruktion.Font = Global.Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.ComboDachkonstruktion.Items.AddRange(New Object() {"Sprache.PDF_Values=Unbekannt", "Sprache.PDF_Values.Enstsparren=Holzkonstruktion mit Nut- und Federbrettern seitlich verfugt"})
        Me.ComboDachkonstruktion.Location = New System.Drawing.Point(137, 43)
        Me.ComboDachkonstruktion.Name = "ComboDachkonstruktion"
        Me.ComboDachkonstruktion.Size = New System.Drawing.Size(140, 23)
        Me.ComboDachkonstruktion.Sorted = True
        Me.ComboDachkonstruktion.TabIndex = 64
        '
        'labAusrichtung
        '
        Me.labAusrichtung.AbstandValue = 0
        Me.labAusrichtung.AllgemeineHoehe = 23
        Me.labAusrichtung.AllowDrop = True
        Me.labAusrichtung.Location = New System.Drawing.Point(16, 157)
        Me.labAusrichtung.Margin = New System.Windows.Forms.Padding(20, 10, 100, 0)
        Me.labAusrichtung.MaxLength = 4
        Me.labAusrichtung.Name = "labAusrichtung"
        Me.labAusrichtung.NotEmpty = True
        Me.labAusrichtung.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labAusrichtung.ResxHelpName = ""
        Me.labAusrichtung.ShowString = True
        Me.labAusrichtung.Size = New System.Drawing.Size(261, 23)
        Me.labAusrichtung.TabIndex = 67
        Me.labAusrichtung.TextKey = Nothing
        Me.labAusrichtung.TextKeyDescription = ""
        Me.labAusrichtung.setValueInBaseUnit(New Decimal(New Integer() {180, 0, 0, 0}))
        Me.labAusrichtung.TextUnit = ""
        Me.labAusrichtung.Unit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.labAusrichtung.WidthDescription = 120
        Me.labAusrichtung.WidthUnit = 30
        Me.labAusrichtung.WidthValue = 90
        '
        'labDachNeigung
        '
        Me.labDachNeigung.AbstandValue = 0
        Me.labDachNeigung.AllgemeineHoehe = 23
        Me.labDachNeigung.AllowDrop = True
        Me.labDachNeigung.Location = New System.Drawing.Point(16, 180)
        Me.labDachNeigung.Margin = New System.Windows.Forms.Padding(350, 0, 0, 0)
        Me.labDachNeigung.MaxLength = 4
        Me.labDachNeigung.Name = "labDachNeigung"
        Me.labDachNeigung.NotEmpty = True
        Me.labDachNeigung.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.labDachNeigung.ResxHelpName = ""
        Me.labDachNeigung.ShowString = True
        Me.labDachNeigung.Size = New System.Drawing.Size(261, 23)
        Me.labDachNeigung.TabIndex = 66
        Me.labDachNeigung.TextKey = Nothing
        Me.labDachNeigung.TextKeyDescription = ""
        Me.labDachNeigung.setValueInBaseUnit(New Decimal(New Integer() {30, 0, 0, 0}))
        Me.labDachNeigung.TextUnit = ""
        Me.labDachNeigung.Unit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.labDachNeigung.WidthDescription = 120
        Me.labDachNeigung.WidthUnit = 30
        Me.labDachNeigung.WidthValue = 90
        '
        'FrmFotoaufmassCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(468, 381)
        Me.Controls.Add(Me.labDachNeigung)
        Me.Controls.Add(Me.labAusrichtung)
        Me.Controls.Add(Me.ComboDachkonstruktion)
        Me.Controls.Add(Me.labDachkonstruktion)
        Me.Controls.Add(Me.labSparrenAbstand)
        Me.Controls.Add(Me.labErstSparren)
        Me.Name = "FrmFotoaufmassCheck"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.labErstSparren, 0)
        Me.Controls.SetChildIndex(Me.labSparrenAbstand, 0)
        Me.Controls.SetChildIndex(Me.labDachkonstruktion, 0)
        Me.Controls.SetChildIndex(Me.ComboDachkonstruktion, 0)
        Me.Controls.SetChildIndex(Me.labAusrichtung, 0)
        Me.Controls.SetChildIndex(Me.labDachNeigung, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labErstSparren As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labSparrenAbstand As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents labDachkonstruktion As Galnelio.Controls.LabelLanguage
    Friend WithEvents ComboDachkonstruktion As Galnelio.Controls.ComboBox
    Friend WithEvents labAusrichtung As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labDachNeigung As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
End Class
