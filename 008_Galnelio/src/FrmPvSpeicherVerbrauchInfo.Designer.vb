<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmPvSpeicherVerbrauchInfo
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
        Me.labEingespeist = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labSpeicherHerstellerWert = New Galnelio.Controls.Label
        Me.labSpeichergroese_kWh = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labEigenverbrauchquote = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labBezogen = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labPVSpeicherVerbrauch = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.btnBewertungszahlInfo = New Galnelio.Controls.ButtonLanguage
        Me.labSpeicherTypWert = New Galnelio.Controls.Label
        Me.labSpeicherHersteller = New Galnelio.Controls.LabelLanguage
        Me.labSpeicherTyp = New Galnelio.Controls.LabelLanguage
        Me.labDirektverbrauch = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labAutarkiegrad = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.labBewertungszahl = New Galnelio.Controls.LabelDescriptionValueUnitLanguage
        Me.SuspendLayout()
        '
        'buFrmBaseOk
        '
        Me.buFrmBaseOk.Location = New System.Drawing.Point(66, 374)
        '
        'buFrmBaseClose
        '
        Me.buFrmBaseClose.BackgroundImage = CType(resources.GetObject(Global.PVscout.Sprache.Sprache.U8IPZoo1I(64362)), System.Drawing.Image)
        Me.buFrmBaseClose.Location = New System.Drawing.Point(232, 253)
        '
        'buFrmBaseApply
        '
        Me.buFrmBaseApply.Location = New System.Drawing.Point(-62, 374)
        '
        'btnBewertungszahlInfo
        '
        Me.btnBewertungszahlInfo.AllowDrop = True
        Me.btnBewertungszahlInfo.BackgroundImage = CType(resources.GetObject(Global.PVscout.Sprache.Sprache.U8IPZoo1I(67874)), System.Drawing.Image)
        Me.btnBewertungszahlInfo.Cursor = System.Windows.Forms.Cursors.Default
        Me.btnBewertungszahlInfo.ForeColor = System.Drawing.Color.FromArgb(0, 0, 0)
        Me.btnBewertungszahlInfo.Location = New System.Drawing.Point(300, 292)
        Me.btnBewertungszahlInfo.Name = "btnBewertungszahlInfo"
        Me.btnBewertungszahlInfo.Size = New System.Drawing.Size(27, 22)
        Me.btnBewertungszahlInfo.TabIndex = 43
        Me.btnBewertungszahlInfo.TextKey = Global.PVscout.Sprache.Sprache.U8IPZoo1I(65356)
        Me.btnBewertungszahlInfo.ToolTipTextNummer = Global.PVscout.Sprache.Sprache.U8IPZoo1I(67998)
        '
        'labAutarkiegrad
        '
        Me.labAutarkiegrad.AllowDrop = True
        Me.labAutarkiegrad.Location = New System.Drawing.Point(10, 40)
        Me.labAutarkiegrad.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labAutarkiegrad.Name = "labAutarkiegrad"
        Me.labAutarkiegrad.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labAutarkiegrad.Size = New System.Drawing.Size(325, 23)
        Me.labAutarkiegrad.TabIndex = 42
        Me.labAutarkiegrad.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labAutarkiegrad.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labAutarkiegrad.TextKey = Nothing
        Me.labAutarkiegrad.TextKeyDescription = Global.PVscout.Sprache.Sprache.U8IPZoo1I(68084)
        Me.labAutarkiegrad.TextKeyUnit = Global.PVscout.Sprache.Sprache.U8IPZoo1I(33074)
        Me.labAutarkiegrad.WidthDescription = 135
        Me.labAutarkiegrad.WidthUnit = 40
        Me.labAutarkiegrad.WidthValue = 140
        '
        'labEigenverbrauchquote
        '
        Me.labEigenverbrauchquote.AllowDrop = True
        Me.labEigenverbrauchquote.Location = New System.Drawing.Point(10, 68)
        Me.labEigenverbrauchquote.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labEigenverbrauchquote.Name = "labEigenverbrauchquote"
        Me.labEigenverbrauchquote.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labEigenverbrauchquote.Size = New System.Drawing.Size(325, 23)
        Me.labEigenverbrauchquote.TabIndex = 42
        Me.labEigenverbrauchquote.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labEigenverbrauchquote.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labEigenverbrauchquote.TextKey = Nothing
        Me.labEigenverbrauchquote.TextKeyDescription = Global.PVscout.Sprache.Sprache.U8IPZoo1I(68164)
        Me.labEigenverbrauchquote.TextKeyUnit = Global.PVscout.Sprache.Sprache.U8IPZoo1I(33074)
        Me.labEigenverbrauchquote.WidthDescription = 135
        Me.labEigenverbrauchquote.WidthUnit = 40
        Me.labEigenverbrauchquote.WidthValue = 140
        '
        'labDirektverbrauch
        '
        Me.labDirektverbrauch.AllowDrop = True
        Me.labDirektverbrauch.Location = New System.Drawing.Point(10, 96)
        Me.labDirektverbrauch.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labDirektverbrauch.Name = "labDirektverbrauch"
        Me.labDirektverbrauch.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labDirektverbrauch.Size = New System.Drawing.Size(325, 23)
        Me.labDirektverbrauch.TabIndex = 47
        Me.labDirektverbrauch.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labDirektverbrauch.TextKey = Nothing
        Me.labDirektverbrauch.TextKeyDescription = Global.PVscout.Sprache.Sprache.U8IPZoo1I(56734)
        Me.labDirektverbrauch.TextKeyUnit = Global.PVscout.Sprache.Sprache.U8IPZoo1I(55668)
        Me.labDirektverbrauch.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labDirektverbrauch.WidthDescription = 150
        Me.labDirektverbrauch.WidthUnit = 40
        Me.labDirektverbrauch.WidthValue = 125
        '
        'labEingespeist
        '
        Me.labEingespeist.AllowDrop = True
        Me.labEingespeist.Location = New System.Drawing.Point(10, 124)
        Me.labEingespeist.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labEingespeist.Name = "labEingespeist"
        Me.labEingespeist.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labEingespeist.Size = New System.Drawing.Size(325, 23)
        Me.labEingespeist.TabIndex = 39
        Me.labEingespeist.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labEingespeist.TextKey = Nothing
        Me.labEingespeist.TextKeyDescription = Global.PVscout.Sprache.Sprache.U8IPZoo1I(56798)
        Me.labEingespeist.TextKeyValue = Global.PVscout.Sprache.Sprache.U8IPZoo1I(15554)
        Me.labEingespeist.TextKeyUnit = Global.PVscout.Sprache.Sprache.U8IPZoo1I(55668)
        Me.labEingespeist.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labEingespeist.WidthDescription = 135
        Me.labEingespeist.WidthUnit = 40
        Me.labEingespeist.WidthValue = 140
        '
        'labBezogen
        '
        Me.labBezogen.AllowDrop = True
        Me.labBezogen.Location = New System.Drawing.Point(10, 152)
        Me.labBezogen.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labBezogen.Name = "labBezogen"
        Me.labBezogen.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labBezogen.Size = New System.Drawing.Size(325, 23)
        Me.labBezogen.TabIndex = 43
        Me.labBezogen.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labBezogen.TextKey = Nothing
        Me.labBezogen.TextKeyDescription = Global.PVscout.Sprache.Sprache.U8IPZoo1I(56854)
        Me.labBezogen.TextKeyValue = Global.PVscout.Sprache.Sprache.U8IPZoo1I(15554)
        Me.labBezogen.TextKeyUnit = Global.PVscout.Sprache.Sprache.U8IPZoo1I(55668)
        Me.labBezogen.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labBezogen.WidthDescription = 145
        Me.labBezogen.WidthUnit = 40
        Me.labBezogen.WidthValue = 130
        '
        'labPVSpeicherVerbrauch
        '
        Me.labPVSpeicherVerbrauch.AllowDrop = True
        Me.labPVSpeicherVerbrauch.Location = New System.Drawing.Point(10, 180)
        Me.labPVSpeicherVerbrauch.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labPVSpeicherVerbrauch.Name = "labPVSpeicherVerbrauch"
        Me.labPVSpeicherVerbrauch.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labPVSpeicherVerbrauch.Size = New System.Drawing.Size(325, 23)
        Me.labPVSpeicherVerbrauch.TabIndex = 43
        Me.labPVSpeicherVerbrauch.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labPVSpeicherVerbrauch.TextKey = Nothing
        Me.labPVSpeicherVerbrauch.TextKeyDescription = Global.PVscout.Sprache.Sprache.U8IPZoo1I(68398)
        Me.labPVSpeicherVerbrauch.TextKeyValue = Global.PVscout.Sprache.Sprache.U8IPZoo1I(15554)
        Me.labPVSpeicherVerbrauch.TextKeyUnit = Global.PVscout.Sprache.Sprache.U8IPZoo1I(55668)
        Me.labPVSpeicherVerbrauch.Maske = Galnelio.Globals.Enums.Maske.ZahlOhneNachkommaStellen
        Me.labPVSpeicherVerbrauch.WidthDescription = 155
        Me.labPVSpeicherVerbrauch.WidthUnit = 40
        Me.labPVSpeicherVerbrauch.WidthValue = 120
        '
        'labSpeicherHerstellerWert
        '
        Me.labSpeicherHerstellerWert.BackColor = System.Drawing.Color.Transparent
        Me.labSpeicherHerstellerWert.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labSpeicherHerstellerWert.Location = New System.Drawing.Point(120, 208)
        Me.labSpeicherHerstellerWert.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labSpeicherHerstellerWert.Name = "labSpeicherHerstellerWert"
        Me.labSpeicherHerstellerWert.Size = New System.Drawing.Size(200, 23)
        Me.labSpeicherHerstellerWert.TabIndex = 40
        Me.labSpeicherHerstellerWert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labSpeicherHersteller
        '
        Me.labSpeicherHersteller.BackColor = System.Drawing.Color.Transparent
        Me.labSpeicherHersteller.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labSpeicherHersteller.Location = New System.Drawing.Point(10, 208)
        Me.labSpeicherHersteller.Name = "labSpeicherHersteller"
        Me.labSpeicherHersteller.Size = New System.Drawing.Size(120, 23)
        Me.labSpeicherHersteller.TabIndex = 45
        Me.labSpeicherHersteller.Text = Global.PVscout.Sprache.Sprache.U8IPZoo1I(68518)
        Me.labSpeicherHersteller.TextKey = Global.PVscout.Sprache.Sprache.U8IPZoo1I(68544)
        '
        'labSpeicherTypWert
        '
        Me.labSpeicherTypWert.BackColor = System.Drawing.Color.Transparent
        Me.labSpeicherTypWert.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labSpeicherTypWert.Location = New System.Drawing.Point(120, 236)
        Me.labSpeicherTypWert.Name = "labSpeicherTypWert"
        Me.labSpeicherTypWert.Size = New System.Drawing.Size(200, 23)
        Me.labSpeicherTypWert.TabIndex = 44
        Me.labSpeicherTypWert.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'labSpeicherTyp
        '
        Me.labSpeicherTyp.BackColor = System.Drawing.Color.Transparent
        Me.labSpeicherTyp.Font = Style.Font.Allgemein.getDefaultLargeRegularFont()
        Me.labSpeicherTyp.Location = New System.Drawing.Point(10, 236)
        Me.labSpeicherTyp.Name = "labSpeicherTyp"
        Me.labSpeicherTyp.Size = New System.Drawing.Size(120, 23)
        Me.labSpeicherTyp.TabIndex = 46
        Me.labSpeicherTyp.Text = Global.PVscout.Sprache.Sprache.U8IPZoo1I(68600)
        Me.labSpeicherTyp.TextKey = Global.PVscout.Sprache.Sprache.U8IPZoo1I(57252)
        '
        'labSpeichergroese_kWh
        '
        Me.labSpeichergroese_kWh.AllowDrop = True
        Me.labSpeichergroese_kWh.Location = New System.Drawing.Point(10, 264)
        Me.labSpeichergroese_kWh.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labSpeichergroese_kWh.Name = "labSpeichergroese_kWh"
        Me.labSpeichergroese_kWh.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labSpeichergroese_kWh.Size = New System.Drawing.Size(325, 23)
        Me.labSpeichergroese_kWh.TabIndex = 41
        Me.labSpeichergroese_kWh.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labSpeichergroese_kWh.TextKey = Nothing
        Me.labSpeichergroese_kWh.TextKeyDescription = Global.PVscout.Sprache.Sprache.U8IPZoo1I(68678)
        Me.labSpeichergroese_kWh.TextKeyUnit = Global.PVscout.Sprache.Sprache.U8IPZoo1I(68704)
        Me.labSpeichergroese_kWh.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labSpeichergroese_kWh.WidthDescription = 135
        Me.labSpeichergroese_kWh.WidthUnit = 40
        Me.labSpeichergroese_kWh.WidthValue = 140
        '
        'labBewertungszahl
        '
        Me.labBewertungszahl.AllowDrop = True
        Me.labBewertungszahl.Location = New System.Drawing.Point(10, 292)
        Me.labBewertungszahl.Margin = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labBewertungszahl.Name = "labBewertungszahl"
        Me.labBewertungszahl.Padding = New System.Windows.Forms.Padding(10, 5, 10, 0)
        Me.labBewertungszahl.Size = New System.Drawing.Size(325, 23)
        Me.labBewertungszahl.TabIndex = 42
        Me.labBewertungszahl.TextAlignmentValue = System.Drawing.ContentAlignment.MiddleRight
        Me.labBewertungszahl.TextKey = Nothing
        Me.labBewertungszahl.TextKeyDescription = Global.PVscout.Sprache.Sprache.U8IPZoo1I(57686)
        Me.labBewertungszahl.TextKeyUnit = Nothing
        Me.labBewertungszahl.Maske = Galnelio.Globals.Enums.Maske.ZahlNachStellen2
        Me.labBewertungszahl.WidthDescription = 135
        Me.labBewertungszahl.WidthUnit = 40
        Me.labBewertungszahl.WidthValue = 140
        '
        'FrmPvSpeicherVerbrauchInfo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(347, 310)
        Me.Controls.Add(Me.labDirektverbrauch)
        Me.Controls.Add(Me.labEingespeist)
        Me.Controls.Add(Me.labSpeichergroese_kWh)
        Me.Controls.Add(Me.labEigenverbrauchquote)
        Me.Controls.Add(Me.labBezogen)
        Me.Controls.Add(Me.labPVSpeicherVerbrauch)
        Me.Controls.Add(Me.labSpeicherHersteller)
        Me.Controls.Add(Me.labSpeicherTyp)
        Me.Controls.Add(Me.labSpeicherTypWert)
        Me.Controls.Add(Me.labSpeicherHerstellerWert)
        Me.Controls.Add(Me.labAutarkiegrad)
        Me.Controls.Add(Me.labBewertungszahl)
        Me.Controls.Add(Me.btnBewertungszahlInfo)
        Me.Name = "FrmPvSpeicherVerbrauchInfo"
        Me.Controls.SetChildIndex(Me.buFrmBaseApply, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseOk, 0)
        Me.Controls.SetChildIndex(Me.buFrmBaseClose, 0)
        Me.Controls.SetChildIndex(Me.labSpeicherTyp, 0)
        Me.Controls.SetChildIndex(Me.labSpeicherHersteller, 0)
        Me.Controls.SetChildIndex(Me.labBezogen, 0)
        Me.Controls.SetChildIndex(Me.labPVSpeicherVerbrauch, 0)
        Me.Controls.SetChildIndex(Me.labEigenverbrauchquote, 0)
        Me.Controls.SetChildIndex(Me.labSpeichergroese_kWh, 0)
        Me.Controls.SetChildIndex(Me.labEingespeist, 0)
        Me.Controls.SetChildIndex(Me.labSpeicherHerstellerWert, 0)
        Me.Controls.SetChildIndex(Me.labSpeicherTypWert, 0)
        Me.Controls.SetChildIndex(Me.labDirektverbrauch, 0)
        Me.Controls.SetChildIndex(Me.labAutarkiegrad, 0)
        Me.Controls.SetChildIndex(Me.labBewertungszahl, 0)
        Me.Controls.SetChildIndex(Me.btnBewertungszahlInfo, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents labEingespeist As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents btnBewertungszahlInfo As Galnelio.Controls.ButtonLanguage
    Friend WithEvents labSpeicherHerstellerWert As Galnelio.Controls.Label
    Friend WithEvents labSpeichergroese_kWh As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labEigenverbrauchquote As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labBezogen As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labPVSpeicherVerbrauch As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labSpeicherTypWert As Galnelio.Controls.Label
    Friend WithEvents labSpeicherHersteller As Galnelio.Controls.LabelLanguage
    Friend WithEvents labSpeicherTyp As Galnelio.Controls.LabelLanguage
    Friend WithEvents labDirektverbrauch As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labAutarkiegrad As Galnelio.Controls.LabelDescriptionValueUnitLanguage
    Friend WithEvents labBewertungszahl As Galnelio.Controls.LabelDescriptionValueUnitLanguage
End Class
