<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmArtikelAnzahlAendern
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmArtikelAnzahlAendern))
        Me.tbArtikelanzahl = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbVerpackungseinheit = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage()
        Me.labArtikelHersteller = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labBezeichnung = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.BackgroundImage = CType(resources.GetObject("buFrmBaseOk.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseOk.Location = New System.Drawing.Point(88, 160)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(199, 160)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-120, 429)
        '
        'tbArtikelanzahl
        '
        Me.tbArtikelanzahl.AbstandValue = 0
        Me.tbArtikelanzahl.AllgemeineHoehe = 23
        Me.tbArtikelanzahl.AllowDrop = True
        Me.tbArtikelanzahl.FreeTextAlignment = True
        Me.tbArtikelanzahl.Location = New System.Drawing.Point(10, 96)
        Me.tbArtikelanzahl.LocationDesc = New System.Drawing.Point(0, 0)
        Me.tbArtikelanzahl.MaxLength = 7
        Me.tbArtikelanzahl.Name = "tbArtikelanzahl"
        Me.tbArtikelanzahl.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbArtikelanzahl.Size = New System.Drawing.Size(290, 23)
        Me.tbArtikelanzahl.MinValue = Global.System.Decimal.One
        Me.tbArtikelanzahl.MaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.tbArtikelanzahl.MaxLength = 20
        Me.tbArtikelanzahl.TabIndex = 7
        Me.tbArtikelanzahl.TabStop = False
        Me.tbArtikelanzahl.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbArtikelanzahl.TextKey = ""
        Me.tbArtikelanzahl.TextKeyDescription = "MEMBER_ARTIKELANZAHL"
        Me.tbArtikelanzahl.TextUnit = ""
        Me.tbArtikelanzahl.WidthDescription = 150
        Me.tbArtikelanzahl.WidthUnit = 30
        Me.tbArtikelanzahl.WidthValue = 110
        '
        'labArtikelHersteller
        '
        Me.labArtikelHersteller.AllowDrop = True
        Me.labArtikelHersteller.Location = New System.Drawing.Point(10, 40)
        Me.labArtikelHersteller.Name = "labArtikelHersteller"
        Me.labArtikelHersteller.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labArtikelHersteller.Size = New System.Drawing.Size(300, 23)
        Me.labArtikelHersteller.TabIndex = 8
        Me.labArtikelHersteller.TextKey = ""
        Me.labArtikelHersteller.TextKeyDescription = "MEMBER_HERSTELLER"
        Me.labArtikelHersteller.TextKeyValue = ""
        Me.labArtikelHersteller.TextKeyUnit = ""
        Me.labArtikelHersteller.WidthDescription = 100
        Me.labArtikelHersteller.WidthUnit = 0
        Me.labArtikelHersteller.WidthValue = 200
        '
        'labBezeichnung
        '
        Me.labBezeichnung.AllowDrop = True
        Me.labBezeichnung.Location = New System.Drawing.Point(10, 68)
        Me.labBezeichnung.Name = "labBezeichnung"
        Me.labBezeichnung.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.labBezeichnung.Size = New System.Drawing.Size(300, 23)
        Me.labBezeichnung.TabIndex = 9
        Me.labBezeichnung.TextKey = ""
        Me.labBezeichnung.TextKeyDescription = "MEMBER_ARTIKELBEZEICHNUNG"
        Me.labBezeichnung.TextKeyValue = ""
        Me.labBezeichnung.TextKeyUnit = ""
        Me.labBezeichnung.WidthDescription = 100
        Me.labBezeichnung.WidthUnit = 0
        Me.labBezeichnung.WidthValue = 200
        '
        'tbVerpackungseinheit
        '
        Me.tbVerpackungseinheit.AbstandValue = 0
        Me.tbVerpackungseinheit.AllgemeineHoehe = 23
        Me.tbVerpackungseinheit.AllowDrop = True
        Me.tbVerpackungseinheit.FreeTextAlignment = True
        Me.tbVerpackungseinheit.Location = New System.Drawing.Point(10, 128)
        Me.tbVerpackungseinheit.LocationDesc = New System.Drawing.Point(0, 0)
        Me.tbVerpackungseinheit.MaxLength = 7
        Me.tbVerpackungseinheit.Name = "tbVerpackungseinheit"
        Me.tbVerpackungseinheit.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.tbVerpackungseinheit.Size = New System.Drawing.Size(290, 23)
        Me.tbVerpackungseinheit.TabIndex = 10
        Me.tbVerpackungseinheit.TabStop = False
        Me.tbVerpackungseinheit.TextAlignment = System.Windows.Forms.HorizontalAlignment.Left
        Me.tbVerpackungseinheit.TextKey = ""
        Me.tbVerpackungseinheit.TextKeyDescription = "MEMBER_VERPACKUNGSEINHEIT"
        Me.tbVerpackungseinheit.TextUnit = ""
        Me.tbVerpackungseinheit.ValueMaske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.tbVerpackungseinheit.Unit = Galnelio.Controls.UnitConverterCollection.UnitConverterEnum.Unbekannt
        Me.tbVerpackungseinheit.WidthDescription = 150
        Me.tbVerpackungseinheit.WidthUnit = 30
        Me.tbVerpackungseinheit.WidthValue = 110
        '
        'FrmArtikelAnzahlAendern
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(314, 193)
        Me.Controls.Add(Me.labBezeichnung)
        Me.Controls.Add(Me.labArtikelHersteller)
        Me.Controls.Add(Me.tbArtikelanzahl)
        Me.Controls.Add(Me.tbVerpackungseinheit)
        Me.Name = "FrmArtikelAnzahlAendern"
        Me.ShowOkButton = True
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.tbArtikelanzahl, 0)
        Me.Controls.SetChildIndex(Me.tbVerpackungseinheit, 0)
        Me.Controls.SetChildIndex(Me.labArtikelHersteller, 0)
        Me.Controls.SetChildIndex(Me.labBezeichnung, 0)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents tbArtikelanzahl As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbVerpackungseinheit As Galnelio.Controls.TextboxDescValueUnitConverterLanguage
    Friend WithEvents labArtikelHersteller As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labBezeichnung As Galnelio.Controls.LabelDescriptionValueUnitLanguage

End Class
