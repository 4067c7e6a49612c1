<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmYSteckerInfo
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmYSteckerInfo))
        Me.labMaxQuerschnitt = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labYSTtypWert = New Galnelio.Controls.Label()
        Me.labYSTtyp = New Galnelio.Controls.LabelLanguage()
        Me.labMinQuerschnitt = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labDCAnschlussTyp = New Galnelio.Controls.LabelDescriptionValueUnitLanguage()
        Me.labYSTherstellerWert = New Galnelio.Controls.Label()
        Me.labYSThersteller = New Galnelio.Controls.LabelLanguage()
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(66, 422)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject("buFrmBaseClose.BackgroundImage"), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(232, 152)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-62, 422)
        '
        'labMaxQuerschnitt
        '
        Me.labMaxQuerschnitt.Location = New System.Drawing.Point(10, 68)
        Me.labMaxQuerschnitt.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMaxQuerschnitt.Name = "labMaxQuerschnitt"
        Me.labMaxQuerschnitt.Size = New System.Drawing.Size(325, 23)
        Me.labMaxQuerschnitt.TabIndex = 48
        Me.labMaxQuerschnitt.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labMaxQuerschnitt.TextKey = Nothing
        Me.labMaxQuerschnitt.TextKeyDescription = "max. Querschnitt"
        Me.labMaxQuerschnitt.TextKeyUnit = "mm²"
        Me.labMaxQuerschnitt.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labMaxQuerschnitt.WidthDescription = 155
        Me.labMaxQuerschnitt.WidthUnit = 40
        Me.labMaxQuerschnitt.WidthValue = 120
        '
        'labYSTtypWert
        '
        Me.labYSTtypWert.BackColor = System.Drawing.Color.Transparent
        Me.labYSTtypWert.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labYSTtypWert.Location = New System.Drawing.Point(78, 40)
        Me.labYSTtypWert.Name = "labYSTtypWert"
        Me.labYSTtypWert.Size = New System.Drawing.Size(220, 23)
        Me.labYSTtypWert.TabIndex = 49
        Me.labYSTtypWert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labYSTtyp
        '
        Me.labYSTtyp.BackColor = System.Drawing.Color.Transparent
        Me.labYSTtyp.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labYSTtyp.Location = New System.Drawing.Point(10, 40)
        Me.labYSTtyp.Margin = New System.Windows.Forms.Padding(10, 10, 10, 0)
        Me.labYSTtyp.Name = "labYSTtyp"
        Me.labYSTtyp.Size = New System.Drawing.Size(55, 23)
        Me.labYSTtyp.TabIndex = 51
        Me.labYSTtyp.Text = "Produkt"
        Me.labYSTtyp.TextKey = "Produkt"
        Me.labYSTtyp.Visible = False
        '
        'labMinQuerschnitt
        '
        Me.labMinQuerschnitt.Location = New System.Drawing.Point(10, 96)
        Me.labMinQuerschnitt.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labMinQuerschnitt.Name = "labMinQuerschnitt"
        Me.labMinQuerschnitt.Size = New System.Drawing.Size(325, 23)
        Me.labMinQuerschnitt.TabIndex = 52
        Me.labMinQuerschnitt.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labMinQuerschnitt.TextKey = Nothing
        Me.labMinQuerschnitt.TextKeyDescription = "min. Querschnitt"
        Me.labMinQuerschnitt.TextKeyUnit = "mm²"
        Me.labMinQuerschnitt.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labMinQuerschnitt.WidthDescription = 155
        Me.labMinQuerschnitt.WidthUnit = 40
        Me.labMinQuerschnitt.WidthValue = 120
        '
        'labDCAnschlussTyp
        '
        Me.labDCAnschlussTyp.Location = New System.Drawing.Point(10, 124)
        Me.labDCAnschlussTyp.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labDCAnschlussTyp.Name = "labDCAnschlussTyp"
        Me.labDCAnschlussTyp.Size = New System.Drawing.Size(325, 23)
        Me.labDCAnschlussTyp.TabIndex = 53
        Me.labDCAnschlussTyp.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labDCAnschlussTyp.TextKey = Nothing
        Me.labDCAnschlussTyp.TextKeyDescription = "DC-Anschlusstyp"
        Me.labDCAnschlussTyp.TextKeyUnit = ""
        Me.labDCAnschlussTyp.WidthDescription = 115
        Me.labDCAnschlussTyp.WidthUnit = 40
        Me.labDCAnschlussTyp.WidthValue = 160
        '
        'labYSTherstellerWert
        '
        Me.labYSTherstellerWert.BackColor = System.Drawing.Color.Transparent
        Me.labYSTherstellerWert.Location = New System.Drawing.Point(7, 153)
        Me.labYSTherstellerWert.Name = "labYSTherstellerWert"
        Me.labYSTherstellerWert.Size = New System.Drawing.Size(198, 23)
        Me.labYSTherstellerWert.TabIndex = 4
        Me.labYSTherstellerWert.Visible = False
        '
        'labYSThersteller
        '
        Me.labYSThersteller.BackColor = System.Drawing.Color.Transparent
        Me.labYSThersteller.Location = New System.Drawing.Point(12, 201)
        Me.labYSThersteller.Name = "labYSThersteller"
        Me.labYSThersteller.Size = New System.Drawing.Size(220, 23)
        Me.labYSThersteller.TabIndex = 50
        Me.labYSThersteller.Text = "Hersteller"
        Me.labYSThersteller.TextKey = "Hersteller"
        Me.labYSThersteller.Visible = False
        '
        'FrmYSteckerInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(347, 185)
        Me.Controls.Add(Me.labYSTherstellerWert)
        Me.Controls.Add(Me.labYSTtypWert)
        Me.Controls.Add(Me.labYSThersteller)
        Me.Controls.Add(Me.labYSTtyp)
        Me.Controls.Add(Me.labDCAnschlussTyp)
        Me.Controls.Add(Me.labMaxQuerschnitt)
        Me.Controls.Add(Me.labMinQuerschnitt)
        Me.Name = "FrmYSteckerInfo"
        Me.Controls.SetChildIndex(Me.labMinQuerschnitt, 0)
        Me.Controls.SetChildIndex(Me.labMaxQuerschnitt, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.labDCAnschlussTyp, 0)
        Me.Controls.SetChildIndex(Me.labYSTtyp, 0)
        Me.Controls.SetChildIndex(Me.labYSThersteller, 0)
        Me.Controls.SetChildIndex(Me.labYSTtypWert, 0)
        Me.Controls.SetChildIndex(Me.labYSTherstellerWert, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labMaxQuerschnitt As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labYSTtypWert As Galnelio.Controls.Label
    Friend WithEvents labYSTtyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents labMinQuerschnitt As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labDCAnschlussTyp As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labYSTherstellerWert As Galnelio.Controls.Label
    Friend WithEvents labYSThersteller As Galnelio.Controls.LabelLanguage
End Class
