<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDCFreischalterInfo
    Inherits FrmBase

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmDCFreischalterInfo))
        Me.labMaxAusgangsquerschnitt = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labStranganzahl = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labDCFtyp = New Galnelio.Controls.LabelLanguage()
        Me.labDCFhersteller = New Galnelio.Controls.LabelLanguage()
        Me.labDCFtypWert = New Galnelio.Controls.Label()
        Me.labMaxEingangsQuerschnitt = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labMaxGesamtStrom = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labMaxStrangstrom = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labDCFherstellerWert = New Galnelio.Controls.Label()
        Me.labMaxEingangsspannung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labDCAnschlussTyp = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(66, 396)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(232, 208)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-62, 396)
        '
        'labMaxAusgangsquerschnitt
        '
        Me.labMaxAusgangsquerschnitt.ForeColor = System.Drawing.Color.Black
        Me.labMaxAusgangsquerschnitt.Location = New System.Drawing.Point(0, 378)
        Me.labMaxAusgangsquerschnitt.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxAusgangsquerschnitt.Name = "labMaxAusgangsquerschnitt"
        Me.labMaxAusgangsquerschnitt.Size = New System.Drawing.Size(325, 23)
        Me.labMaxAusgangsquerschnitt.TabIndex = 33
        Me.labMaxAusgangsquerschnitt.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labMaxAusgangsquerschnitt.TextKey = Nothing
        Me.labMaxAusgangsquerschnitt.TextKeyDescription = "LandanexDoc.Einspeisung.Stranganzahl"
        Me.labMaxAusgangsquerschnitt.TextKeyValue = Nothing
        Me.labMaxAusgangsquerschnitt.TextKeyUnit = "LandanexDoc.Allgemein.Einheit.mm"
        Me.labMaxAusgangsquerschnitt.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labMaxAusgangsquerschnitt.WidthDescription = 130
        Me.labMaxAusgangsquerschnitt.WidthUnit = 40
        Me.labMaxAusgangsquerschnitt.WidthValue = 145
        '
        'labStranganzahl
        '
        Me.labStranganzahl.ForeColor = System.Drawing.Color.Black
        Me.labStranganzahl.Location = New System.Drawing.Point(10, 152)
        Me.labStranganzahl.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labStranganzahl.Name = "labStranganzahl"
        Me.labStranganzahl.Size = New System.Drawing.Size(325, 23)
        Me.labStranganzahl.TabIndex = 32
        Me.labStranganzahl.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labStranganzahl.TextKey = Nothing
        Me.labStranganzahl.TextKeyDescription = "LandanexDoc.Einspeisung.Stranganzahl"
        Me.labStranganzahl.TextKeyValue = Nothing
        Me.labStranganzahl.TextKeyUnit = ""
        Me.labStranganzahl.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labStranganzahl.WidthDescription = 115
        Me.labStranganzahl.WidthUnit = 40
        Me.labStranganzahl.WidthValue = 160
        '
        'labDCFtyp
        '
        Me.labDCFtyp.BackColor = System.Drawing.Color.Transparent
        Me.labDCFtyp.Font = Global.Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.labDCFtyp.Location = New System.Drawing.Point(76, 264)
        Me.labDCFtyp.Margin = New System.Windows.Forms.Padding(10, 10, 0, 0)
        Me.labDCFtyp.Name = "labDCFtyp"
        Me.labDCFtyp.Size = New System.Drawing.Size(95, 23)
        Me.labDCFtyp.TabIndex = 31
        Me.labDCFtyp.Text = "Label1"
        Me.labDCFtyp.TextKey = "Landanex.Systemdaten.Auslegung.Verschaltung.Info.labDCFtyp"
        Me.labDCFtyp.Visible = False
        '
        'labDCFhersteller
        '
        Me.labDCFhersteller.BackColor = System.Drawing.Color.Transparent
        Me.labDCFhersteller.Font = Global.Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.labDCFhersteller.Location = New System.Drawing.Point(-3, 332)
        Me.labDCFhersteller.Name = "labDCFhersteller"
        Me.labDCFhersteller.Size = New System.Drawing.Size(177, 23)
        Me.labDCFhersteller.TabIndex = 30
        Me.labDCFhersteller.Text = "Label1"
        Me.labDCFhersteller.TextKey = "Landanex.Systemdaten.Auslegung.Verschaltung.Info.labDCFherstellerTyp"
        Me.labDCFhersteller.Visible = False
        '
        'labDCFtypWert
        '
        Me.labDCFtypWert.BackColor = System.Drawing.Color.Transparent
        Me.labDCFtypWert.Font = Global.Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.labDCFtypWert.Location = New System.Drawing.Point(10, 40)
        Me.labDCFtypWert.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.labDCFtypWert.Name = "labDCFtypWert"
        Me.labDCFtypWert.Size = New System.Drawing.Size(281, 23)
        Me.labDCFtypWert.TabIndex = 29
        Me.labDCFtypWert.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'labMaxEingangsQuerschnitt
        '
        Me.labMaxEingangsQuerschnitt.Location = New System.Drawing.Point(0, 350)
        Me.labMaxEingangsQuerschnitt.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxEingangsQuerschnitt.Name = "labMaxEingangsQuerschnitt"
        Me.labMaxEingangsQuerschnitt.Size = New System.Drawing.Size(325, 23)
        Me.labMaxEingangsQuerschnitt.TabIndex = 28
        Me.labMaxEingangsQuerschnitt.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labMaxEingangsQuerschnitt.TextKey = Nothing
        Me.labMaxEingangsQuerschnitt.TextKeyDescription = "LandanexDoc.Einspeisung.AnschlussWerte.MaxEingangsQuerschnitt"
        Me.labMaxEingangsQuerschnitt.TextKeyValue = Nothing
        Me.labMaxEingangsQuerschnitt.TextKeyUnit = "LandanexDoc.Allgemein.Einheit.mm"
        Me.labMaxEingangsQuerschnitt.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labMaxEingangsQuerschnitt.WidthDescription = 130
        Me.labMaxEingangsQuerschnitt.WidthUnit = 40
        Me.labMaxEingangsQuerschnitt.WidthValue = 145
        '
        'labMaxGesamtStrom
        '
        Me.labMaxGesamtStrom.Location = New System.Drawing.Point(10, 68)
        Me.labMaxGesamtStrom.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxGesamtStrom.Name = "labMaxGesamtStrom"
        Me.labMaxGesamtStrom.Size = New System.Drawing.Size(325, 23)
        Me.labMaxGesamtStrom.TabIndex = 27
        Me.labMaxGesamtStrom.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labMaxGesamtStrom.TextKey = Nothing
        Me.labMaxGesamtStrom.TextKeyDescription = "LandanexDoc.Einspeisung.AnschlussWerte.MaxGesamtStrom"
        Me.labMaxGesamtStrom.TextKeyUnit = "LandanexDoc.Allgemein.Einheit.A"
        Me.labMaxGesamtStrom.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labMaxGesamtStrom.WidthDescription = 115
        Me.labMaxGesamtStrom.WidthUnit = 40
        Me.labMaxGesamtStrom.WidthValue = 160
        '
        'labMaxStrangstrom
        '
        Me.labMaxStrangstrom.Location = New System.Drawing.Point(10, 96)
        Me.labMaxStrangstrom.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxStrangstrom.Name = "labMaxStrangstrom"
        Me.labMaxStrangstrom.Size = New System.Drawing.Size(325, 23)
        Me.labMaxStrangstrom.TabIndex = 26
        Me.labMaxStrangstrom.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labMaxStrangstrom.TextKey = Nothing
        Me.labMaxStrangstrom.TextKeyDescription = "LandanexDoc.Einspeisung.AnschlussWerte.MaxStrangstrom"
        Me.labMaxStrangstrom.TextKeyUnit = "LandanexDoc.Allgemein.Einheit.A"
        Me.labMaxStrangstrom.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labMaxStrangstrom.WidthDescription = 145
        Me.labMaxStrangstrom.WidthUnit = 40
        Me.labMaxStrangstrom.WidthValue = 130
        '
        'labDCFherstellerWert
        '
        Me.labDCFherstellerWert.BackColor = System.Drawing.Color.Transparent
        Me.labDCFherstellerWert.Font = Global.Style.Font.Allgemein.getDefaultLargeRegularFont
        Me.labDCFherstellerWert.Location = New System.Drawing.Point(7, 333)
        Me.labDCFherstellerWert.Name = "labDCFherstellerWert"
        Me.labDCFherstellerWert.Size = New System.Drawing.Size(198, 23)
        Me.labDCFherstellerWert.TabIndex = 25
        Me.labDCFherstellerWert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labDCFherstellerWert.Visible = False
        '
        'labMaxEingangsspannung
        '
        Me.labMaxEingangsspannung.Location = New System.Drawing.Point(10, 124)
        Me.labMaxEingangsspannung.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxEingangsspannung.Name = "labMaxEingangsspannung"
        Me.labMaxEingangsspannung.Size = New System.Drawing.Size(325, 23)
        Me.labMaxEingangsspannung.TabIndex = 24
        Me.labMaxEingangsspannung.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labMaxEingangsspannung.TextKey = Nothing
        Me.labMaxEingangsspannung.TextKeyDescription = "LandanexDoc.Einspeisung.AnschlussWerte.MaxEingangsSpannung"
        Me.labMaxEingangsspannung.TextKeyValue = Nothing
        Me.labMaxEingangsspannung.TextKeyUnit = "LandanexDoc.Allgemein.Einheit.V"
        Me.labMaxEingangsspannung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labMaxEingangsspannung.WidthDescription = 180
        Me.labMaxEingangsspannung.WidthUnit = 40
        Me.labMaxEingangsspannung.WidthValue = 95
        '
        'labDCAnschlussTyp
        '
        Me.labDCAnschlussTyp.ForeColor = System.Drawing.Color.Black
        Me.labDCAnschlussTyp.Location = New System.Drawing.Point(10, 180)
        Me.labDCAnschlussTyp.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labDCAnschlussTyp.Name = "labDCAnschlussTyp"
        Me.labDCAnschlussTyp.Size = New System.Drawing.Size(325, 23)
        Me.labDCAnschlussTyp.TabIndex = 34
        Me.labDCAnschlussTyp.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labDCAnschlussTyp.TextKey = Nothing
        Me.labDCAnschlussTyp.TextKeyDescription = "LandanexDoc.Einspeisung.Anschlusstyp"
        Me.labDCAnschlussTyp.TextKeyValue = Nothing
        Me.labDCAnschlussTyp.TextKeyUnit = Nothing
        Me.labDCAnschlussTyp.WidthDescription = 130
        Me.labDCAnschlussTyp.WidthUnit = 40
        Me.labDCAnschlussTyp.WidthValue = 145
        '
        'FrmDCFreischalterInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(347, 241)
        Me.Controls.Add(Me.labDCFtypWert)
        Me.Controls.Add(Me.labDCFtyp)
        Me.Controls.Add(Me.labDCAnschlussTyp)
        Me.Controls.Add(Me.labMaxAusgangsquerschnitt)
        Me.Controls.Add(Me.labStranganzahl)
        Me.Controls.Add(Me.labMaxEingangsspannung)
        Me.Controls.Add(Me.labMaxEingangsQuerschnitt)
        Me.Controls.Add(Me.labMaxGesamtStrom)
        Me.Controls.Add(Me.labMaxStrangstrom)
        Me.Controls.Add(Me.labDCFhersteller)
        Me.Controls.Add(Me.labDCFherstellerWert)
        Me.Name = "FrmDCFreischalterInfo"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.labDCFherstellerWert, 0)
        Me.Controls.SetChildIndex(Me.labDCFhersteller, 0)
        Me.Controls.SetChildIndex(Me.labMaxStrangstrom, 0)
        Me.Controls.SetChildIndex(Me.labMaxGesamtStrom, 0)
        Me.Controls.SetChildIndex(Me.labMaxEingangsQuerschnitt, 0)
        Me.Controls.SetChildIndex(Me.labMaxEingangsspannung, 0)
        Me.Controls.SetChildIndex(Me.labStranganzahl, 0)
        Me.Controls.SetChildIndex(Me.labMaxAusgangsquerschnitt, 0)
        Me.Controls.SetChildIndex(Me.labDCAnschlussTyp, 0)
        Me.Controls.SetChildIndex(Me.labDCFtyp, 0)
        Me.Controls.SetChildIndex(Me.labDCFtypWert, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labMaxAusgangsquerschnitt As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labStranganzahl As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labDCFtyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents labDCFhersteller As Galnelio.Controls.LabelLanguage
    Friend WithEvents labDCFtypWert As Galnelio.Controls.Label
    Friend WithEvents labMaxEingangsQuerschnitt As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labMaxGesamtStrom As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labMaxStrangstrom As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labDCFherstellerWert As Galnelio.Controls.Label
    Friend WithEvents labMaxEingangsspannung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labDCAnschlussTyp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
End Class
