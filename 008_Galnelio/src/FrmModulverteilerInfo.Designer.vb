<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmModulverteilerInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmModulverteilerInfo))
        Me.labMaxEingangsspannung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labModulverteilerherstellerWert = New Galnelio.Controls.Label
        Me.labMaxStrangStrom = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labMaxStrom = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labAnschlussTyp = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labModulverteilertypWert = New Galnelio.Controls.Label
        Me.labModulverteilerhersteller = New Galnelio.Controls.LabelLanguage
        Me.labModulverteilertyp = New Galnelio.Controls.LabelLanguage
        Me.labStrangsicherung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(66, 432)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(232, 208)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-62, 432)
        '
        'labMaxEingangsspannung
        '
        Me.labMaxEingangsspannung.Location = New System.Drawing.Point(10, 124)
        Me.labMaxEingangsspannung.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxEingangsspannung.Name = "labMaxEingangsspannung"
        Me.labMaxEingangsspannung.Size = New System.Drawing.Size(325, 23)
        Me.labMaxEingangsspannung.TabIndex = 12
        Me.labMaxEingangsspannung.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleLeft
        Me.labMaxEingangsspannung.TextKey = Nothing
        Me.labMaxEingangsspannung.TextKeyDescription = "1120"
        Me.labMaxEingangsspannung.TextKeyValue = "67574"
        Me.labMaxEingangsspannung.TextKeyUnit = "362"
        Me.labMaxEingangsspannung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labMaxEingangsspannung.WidthDescription = 185
        Me.labMaxEingangsspannung.WidthUnit = 40
        Me.labMaxEingangsspannung.WidthValue = 90
        '
        'labModulverteilerherstellerWert
        '
        Me.labModulverteilerherstellerWert.BackColor = System.Drawing.Color.Transparent
        Me.labModulverteilerherstellerWert.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labModulverteilerherstellerWert.Location = New System.Drawing.Point(20, 266)
        Me.labModulverteilerherstellerWert.Name = "labModulverteilerherstellerWert"
        Me.labModulverteilerherstellerWert.Size = New System.Drawing.Size(198, 23)
        Me.labModulverteilerherstellerWert.TabIndex = 13
        Me.labModulverteilerherstellerWert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labModulverteilerherstellerWert.Visible = False
        '
        'labMaxStrangStrom
        '
        Me.labMaxStrangStrom.Location = New System.Drawing.Point(10, 96)
        Me.labMaxStrangStrom.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxStrangStrom.Name = "labMaxStrangStrom"
        Me.labMaxStrangStrom.Size = New System.Drawing.Size(325, 23)
        Me.labMaxStrangStrom.TabIndex = 14
        Me.labMaxStrangStrom.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labMaxStrangStrom.TextKey = Nothing
        Me.labMaxStrangStrom.TextKeyDescription = "29512"
        Me.labMaxStrangStrom.TextKeyValue = "67574"
        Me.labMaxStrangStrom.TextKeyUnit = "362"
        Me.labMaxStrangStrom.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labMaxStrangStrom.WidthDescription = 145
        Me.labMaxStrangStrom.WidthUnit = 40
        Me.labMaxStrangStrom.WidthValue = 130
        '
        'labMaxStrom
        '
        Me.labMaxStrom.Location = New System.Drawing.Point(10, 68)
        Me.labMaxStrom.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxStrom.Name = "labMaxStrom"
        Me.labMaxStrom.Size = New System.Drawing.Size(325, 23)
        Me.labMaxStrom.TabIndex = 15
        Me.labMaxStrom.TabStop = False
        Me.labMaxStrom.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labMaxStrom.TextKey = Nothing
        Me.labMaxStrom.TextKeyDescription = "29338"
        Me.labMaxStrom.TextKeyUnit = "362"
        Me.labMaxStrom.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labMaxStrom.WidthDescription = 115
        Me.labMaxStrom.WidthUnit = 40
        Me.labMaxStrom.WidthValue = 160
        '
        'labAnschlussTyp
        '
        Me.labAnschlussTyp.Location = New System.Drawing.Point(10, 180)
        Me.labAnschlussTyp.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labAnschlussTyp.Name = "labAnschlussTyp"
        Me.labAnschlussTyp.Size = New System.Drawing.Size(325, 23)
        Me.labAnschlussTyp.TabIndex = 16
        Me.labAnschlussTyp.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labAnschlussTyp.TextKey = Nothing
        Me.labAnschlussTyp.TextKeyDescription = "67366"
        Me.labAnschlussTyp.TextKeyValue = "67306"
        Me.labAnschlussTyp.TextKeyUnit = ""
        Me.labAnschlussTyp.WidthDescription = 115
        Me.labAnschlussTyp.WidthUnit = 40
        Me.labAnschlussTyp.WidthValue = 160
        '
        'labModulverteilertypWert
        '
        Me.labModulverteilertypWert.BackColor = System.Drawing.Color.Transparent
        Me.labModulverteilertypWert.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labModulverteilertypWert.Location = New System.Drawing.Point(78, 40)
        Me.labModulverteilertypWert.Name = "labModulverteilertypWert"
        Me.labModulverteilertypWert.Size = New System.Drawing.Size(220, 23)
        Me.labModulverteilertypWert.TabIndex = 17
        Me.labModulverteilertypWert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labModulverteilerhersteller
        '
        Me.labModulverteilerhersteller.BackColor = System.Drawing.Color.Transparent
        Me.labModulverteilerhersteller.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labModulverteilerhersteller.Location = New System.Drawing.Point(21, 259)
        Me.labModulverteilerhersteller.Name = "labModulverteilerhersteller"
        Me.labModulverteilerhersteller.Size = New System.Drawing.Size(177, 23)
        Me.labModulverteilerhersteller.TabIndex = 18
        Me.labModulverteilerhersteller.Text = "Modulverteilerhersteller :"
        Me.labModulverteilerhersteller.TextKey = "Modulverteilerhersteller :"
        Me.labModulverteilerhersteller.Visible = False
        '
        'labModulverteilertyp
        '
        Me.labModulverteilertyp.BackColor = System.Drawing.Color.Transparent
        Me.labModulverteilertyp.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labModulverteilertyp.Location = New System.Drawing.Point(10, 40)
        Me.labModulverteilertyp.Margin = New System.Windows.Forms.Padding(10, 10, 0, 0)
        Me.labModulverteilertyp.Name = "labModulverteilertyp"
        Me.labModulverteilertyp.Size = New System.Drawing.Size(42, 23)
        Me.labModulverteilertyp.TabIndex = 19
        Me.labModulverteilertyp.Text = "Modulverteilertyp :"
        Me.labModulverteilertyp.TextKey = "Modulverteilertyp :"
        '
        'labStrangsicherung
        '
        Me.labStrangsicherung.Location = New System.Drawing.Point(10, 152)
        Me.labStrangsicherung.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labStrangsicherung.Name = "labStrangsicherung"
        Me.labStrangsicherung.Size = New System.Drawing.Size(325, 23)
        Me.labStrangsicherung.TabIndex = 21
        Me.labStrangsicherung.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labStrangsicherung.TextKey = Nothing
        Me.labStrangsicherung.TextKeyDescription = "67584"
        Me.labStrangsicherung.TextKeyValue = "67306"
        Me.labStrangsicherung.TextKeyUnit = "160"
        Me.labStrangsicherung.Visible = False
        Me.labStrangsicherung.WidthDescription = 115
        Me.labStrangsicherung.WidthUnit = 40
        Me.labStrangsicherung.WidthValue = 160
        '
        'FrmModulverteilerInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(347, 241)
        Me.Controls.Add(Me.labModulverteilertypWert)
        Me.Controls.Add(Me.labMaxEingangsspannung)
        Me.Controls.Add(Me.labMaxStrangStrom)
        Me.Controls.Add(Me.labModulverteilerherstellerWert)
        Me.Controls.Add(Me.labMaxStrom)
        Me.Controls.Add(Me.labAnschlussTyp)
        Me.Controls.Add(Me.labModulverteilertyp)
        Me.Controls.Add(Me.labModulverteilerhersteller)
        Me.Controls.Add(Me.labStrangsicherung)
        Me.Name = "FrmModulverteilerInfo"
        Me.Controls.SetChildIndex(Me.labStrangsicherung, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.labModulverteilerhersteller, 0)
        Me.Controls.SetChildIndex(Me.labModulverteilertyp, 0)
        Me.Controls.SetChildIndex(Me.labAnschlussTyp, 0)
        Me.Controls.SetChildIndex(Me.labMaxStrom, 0)
        Me.Controls.SetChildIndex(Me.labModulverteilerherstellerWert, 0)
        Me.Controls.SetChildIndex(Me.labMaxStrangStrom, 0)
        Me.Controls.SetChildIndex(Me.labMaxEingangsspannung, 0)
        Me.Controls.SetChildIndex(Me.labModulverteilertypWert, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labMaxEingangsspannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labModulverteilerherstellerWert As Galnelio.Controls.Label
    Friend WithEvents labMaxStrangStrom As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labMaxStrom As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labAnschlussTyp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labModulverteilertypWert As Galnelio.Controls.Label
    Friend WithEvents labModulverteilerhersteller As Galnelio.Controls.LabelLanguage
    Friend WithEvents labModulverteilertyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents labStrangsicherung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
End Class
