<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmWechselrichterInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmWechselrichterInfo))
        Me.labNennleistungDC = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labWechselrichterherstellerWert = New Galnelio.Controls.Label()
        Me.labNennleistungAC = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labSchutzart = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labMaxWirkungsgrad = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labWechselrichtertypWert = New Galnelio.Controls.Label()
        Me.labWechselrichterhersteller = New Galnelio.Controls.LabelLanguage()
        Me.labWechselrichtertyp = New Galnelio.Controls.LabelLanguage()
        Me.labMaxACLeistung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(66, 374)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(232, 253)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-62, 374)
        '
        'labNennleistungDC
        '
        Me.labNennleistungDC.AllowDrop = True
        Me.labNennleistungDC.Location = New System.Drawing.Point(10, 152)
        Me.labNennleistungDC.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labNennleistungDC.Name = "labNennleistungDC"
        Me.labNennleistungDC.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labNennleistungDC.Size = New System.Drawing.Size(325, 23)
        Me.labNennleistungDC.TabIndex = 39
        Me.labNennleistungDC.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labNennleistungDC.TextKey = Nothing
        Me.labNennleistungDC.TextKeyDescription = ""
        Me.labNennleistungDC.TextKeyValue = ""
        Me.labNennleistungDC.TextKeyUnit = ""
        Me.labNennleistungDC.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labNennleistungDC.WidthDescription = 115
        Me.labNennleistungDC.WidthUnit = 40
        Me.labNennleistungDC.WidthValue = 160
        '
        'labWechselrichterherstellerWert
        '
        Me.labWechselrichterherstellerWert.BackColor = System.Drawing.Color.Transparent
        Me.labWechselrichterherstellerWert.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labWechselrichterherstellerWert.Location = New System.Drawing.Point(93, 40)
        Me.labWechselrichterherstellerWert.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labWechselrichterherstellerWert.Name = "labWechselrichterherstellerWert"
        Me.labWechselrichterherstellerWert.Size = New System.Drawing.Size(209, 23)
        Me.labWechselrichterherstellerWert.TabIndex = 40
        Me.labWechselrichterherstellerWert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labNennleistungAC
        '
        Me.labNennleistungAC.AllowDrop = True
        Me.labNennleistungAC.Location = New System.Drawing.Point(10, 96)
        Me.labNennleistungAC.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labNennleistungAC.Name = "labNennleistungAC"
        Me.labNennleistungAC.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labNennleistungAC.Size = New System.Drawing.Size(325, 23)
        Me.labNennleistungAC.TabIndex = 41
        Me.labNennleistungAC.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labNennleistungAC.TextKey = Nothing
        Me.labNennleistungAC.TextKeyDescription = ""
        Me.labNennleistungAC.TextKeyUnit = ""
        Me.labNennleistungAC.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labNennleistungAC.WidthDescription = 115
        Me.labNennleistungAC.WidthUnit = 40
        Me.labNennleistungAC.WidthValue = 160
        '
        'labSchutzart
        '
        Me.labSchutzart.AllowDrop = True
        Me.labSchutzart.Location = New System.Drawing.Point(10, 208)
        Me.labSchutzart.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labSchutzart.Name = "labSchutzart"
        Me.labSchutzart.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labSchutzart.Size = New System.Drawing.Size(325, 23)
        Me.labSchutzart.TabIndex = 42
        Me.labSchutzart.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labSchutzart.TextKey = Nothing
        Me.labSchutzart.TextKeyDescription = ""
        Me.labSchutzart.TextKeyUnit = ""
        Me.labSchutzart.WidthDescription = 115
        Me.labSchutzart.WidthUnit = 40
        Me.labSchutzart.WidthValue = 160
        '
        'labMaxWirkungsgrad
        '
        Me.labMaxWirkungsgrad.AllowDrop = True
        Me.labMaxWirkungsgrad.Location = New System.Drawing.Point(10, 180)
        Me.labMaxWirkungsgrad.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxWirkungsgrad.Name = "labMaxWirkungsgrad"
        Me.labMaxWirkungsgrad.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxWirkungsgrad.Size = New System.Drawing.Size(325, 23)
        Me.labMaxWirkungsgrad.TabIndex = 43
        Me.labMaxWirkungsgrad.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labMaxWirkungsgrad.TextKey = Nothing
        Me.labMaxWirkungsgrad.TextKeyDescription = ""
        Me.labMaxWirkungsgrad.TextKeyValue = ""
        Me.labMaxWirkungsgrad.TextKeyUnit = ""
        Me.labMaxWirkungsgrad.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labMaxWirkungsgrad.WidthDescription = 145
        Me.labMaxWirkungsgrad.WidthUnit = 40
        Me.labMaxWirkungsgrad.WidthValue = 130
        '
        'labWechselrichtertypWert
        '
        Me.labWechselrichtertypWert.BackColor = System.Drawing.Color.Transparent
        Me.labWechselrichtertypWert.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labWechselrichtertypWert.Location = New System.Drawing.Point(78, 68)
        Me.labWechselrichtertypWert.Name = "labWechselrichtertypWert"
        Me.labWechselrichtertypWert.Size = New System.Drawing.Size(224, 23)
        Me.labWechselrichtertypWert.TabIndex = 44
        Me.labWechselrichtertypWert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labWechselrichterhersteller
        '
        Me.labWechselrichterhersteller.BackColor = System.Drawing.Color.Transparent
        Me.labWechselrichterhersteller.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labWechselrichterhersteller.Location = New System.Drawing.Point(10, 40)
        Me.labWechselrichterhersteller.Name = "labWechselrichterhersteller"
        Me.labWechselrichterhersteller.Size = New System.Drawing.Size(80, 23)
        Me.labWechselrichterhersteller.TabIndex = 45
        Me.labWechselrichterhersteller.Text = ""
        Me.labWechselrichterhersteller.TextKey = ""
        '
        'labWechselrichtertyp
        '
        Me.labWechselrichtertyp.BackColor = System.Drawing.Color.Transparent
        Me.labWechselrichtertyp.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labWechselrichtertyp.Location = New System.Drawing.Point(10, 68)
        Me.labWechselrichtertyp.Name = "labWechselrichtertyp"
        Me.labWechselrichtertyp.Size = New System.Drawing.Size(34, 23)
        Me.labWechselrichtertyp.TabIndex = 46
        Me.labWechselrichtertyp.Text = ""
        Me.labWechselrichtertyp.TextKey = ""
        '
        'labMaxACLeistung
        '
        Me.labMaxACLeistung.AllowDrop = True
        Me.labMaxACLeistung.Location = New System.Drawing.Point(10, 124)
        Me.labMaxACLeistung.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxACLeistung.Name = "labMaxACLeistung"
        Me.labMaxACLeistung.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxACLeistung.Size = New System.Drawing.Size(325, 23)
        Me.labMaxACLeistung.TabIndex = 47
        Me.labMaxACLeistung.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labMaxACLeistung.TextKey = Nothing
        Me.labMaxACLeistung.TextKeyDescription = ""
        Me.labMaxACLeistung.TextKeyUnit = ""
        Me.labMaxACLeistung.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2MitTausendertrennzeichen
        Me.labMaxACLeistung.WidthDescription = 135
        Me.labMaxACLeistung.WidthUnit = 40
        Me.labMaxACLeistung.WidthValue = 140
        '
        'FrmWechselrichterInfo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(347, 286)
        Me.Controls.Add(Me.labMaxACLeistung)
        Me.Controls.Add(Me.labWechselrichtertypWert)
        Me.Controls.Add(Me.labWechselrichterherstellerWert)
        Me.Controls.Add(Me.labNennleistungDC)
        Me.Controls.Add(Me.labNennleistungAC)
        Me.Controls.Add(Me.labSchutzart)
        Me.Controls.Add(Me.labMaxWirkungsgrad)
        Me.Controls.Add(Me.labWechselrichterhersteller)
        Me.Controls.Add(Me.labWechselrichtertyp)
        Me.Name = "FrmWechselrichterInfo"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.labWechselrichtertyp, 0)
        Me.Controls.SetChildIndex(Me.labWechselrichterhersteller, 0)
        Me.Controls.SetChildIndex(Me.labMaxWirkungsgrad, 0)
        Me.Controls.SetChildIndex(Me.labSchutzart, 0)
        Me.Controls.SetChildIndex(Me.labNennleistungAC, 0)
        Me.Controls.SetChildIndex(Me.labNennleistungDC, 0)
        Me.Controls.SetChildIndex(Me.labWechselrichterherstellerWert, 0)
        Me.Controls.SetChildIndex(Me.labWechselrichtertypWert, 0)
        Me.Controls.SetChildIndex(Me.labMaxACLeistung, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labNennleistungDC As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labWechselrichterherstellerWert As Galnelio.Controls.Label
    Friend WithEvents labNennleistungAC As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labSchutzart As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labMaxWirkungsgrad As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labWechselrichtertypWert As Galnelio.Controls.Label
    Friend WithEvents labWechselrichterhersteller As Galnelio.Controls.LabelLanguage
    Friend WithEvents labWechselrichtertyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents labMaxACLeistung As Galnelio.Controls.LabelDescriptionValueUnitLanguage
End Class
