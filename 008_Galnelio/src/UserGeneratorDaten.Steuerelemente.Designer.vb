Partial Public Class UserGeneratorDaten
    Inherits Galnelio.UserControl

    ' Steuerelemente, die der Code dieses Bildschirms liest und setzt, die aber kein Designer-Teil
    ' erzeugt. Sie werden hier angelegt und unsichtbar angehängt; die sichtbare Anordnung bleibt
    ' die von InitializeComponent.
    Friend WithEvents CheckBoxAufgestaendert As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBoxModulausrichtungSueden As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBoxTrapezblech As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBoxTrapezblechZweispaltig As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkAutoMontageebene As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkDddachFreistellVordergrund As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkbx_Cust_konterlattung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ComboDachdeckung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboMaterial As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbDachkonstruktion As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbModulausrichtung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbSchneelastzone As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbWindzone As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_DachausrichtungKleinMP1 As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_Dacheindeckung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_auswahl_Blech As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_auswahl_Stahl As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbo_Dachkonstruktion As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbo_startposziegelraster As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cmbDachkonstruktion As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cmbMaxModulreihenzahl As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents Label28 As Galnelio.Controls.LabelLanguage
    Friend WithEvents LabelAbstandPfetten As Galnelio.Controls.LabelLanguage
    Friend WithEvents label_lbl_cust_EckTrapezFarbe As Galnelio.Controls.LabelLanguage
    Friend WithEvents label_staehleblech As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbModulAusrichtung As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAnzahlModule As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblDachueberstand As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEingabe1 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEingabe2 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEingabe3 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblEingabe4 As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblFirsthoehe As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblTraufhoehe As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_Cust_TrapeztafelFarbe_Gruppieren As Galnelio.Controls.LabelLanguage
    Friend WithEvents lbl_cust_EckTrapezFarbe As Galnelio.Controls.LabelLanguage
    Friend WithEvents KantenDDW_Blechdicke_Rinne1000 As Galnelio.Controls.LabelLanguage
    Friend WithEvents KantenDDW_Blechdicke_Stirn1000 As Galnelio.Controls.LabelLanguage
    Friend WithEvents blechDropdown As Galnelio.Controls.LabelLanguage
    Friend WithEvents kantenDropdownGiebelActive As Galnelio.Controls.LabelLanguage
    Friend WithEvents kantenDropdownTraufeActive As Galnelio.Controls.LabelLanguage
    Friend WithEvents NumericUpDownAbstandPfetten As Galnelio.Controls.NumericUpDown
    Friend WithEvents NumericUpDownAzimut As Galnelio.Controls.NumericUpDown
    Friend WithEvents NumericUpDownDachbreite As Galnelio.Controls.NumericUpDown
    Friend WithEvents NumericUpDownDachlaenge As Galnelio.Controls.NumericUpDown
    Friend WithEvents NumericUpDownDachneigung As Galnelio.Controls.NumericUpDown
    Friend WithEvents NumericUpDownGebaeudehoehe As Galnelio.Controls.NumericUpDown
    Friend WithEvents NumericUpDownSparrenabstand As Galnelio.Controls.NumericUpDown
    Friend WithEvents NumericUpDownVorgabe As Galnelio.Controls.NumericUpDown
    Friend WithEvents NumericUpDownZusatzbreite As Galnelio.Controls.NumericUpDown
    Friend WithEvents NumericUpDownZusatzhoehe As Galnelio.Controls.NumericUpDown
    Friend WithEvents NumericUpDownZusatzlaenge As Galnelio.Controls.NumericUpDown
    Friend WithEvents ModulBreiteSpinner As Galnelio.Controls.NumericUpDown
    Friend WithEvents numAbstandModuleHorizontal As Galnelio.Controls.NumericUpDown
    Friend WithEvents numAbstandModuleVertikal As Galnelio.Controls.NumericUpDown
    Friend WithEvents numAbstandModulreihen As Galnelio.Controls.NumericUpDown
    Friend WithEvents numAnstellwinkel As Galnelio.Controls.NumericUpDown
    Friend WithEvents numAnzahlFelder As Galnelio.Controls.NumericUpDown
    Friend WithEvents numAnzahlModulreihen As Galnelio.Controls.NumericUpDown
    Friend WithEvents numAnzahlReihen As Galnelio.Controls.NumericUpDown
    Friend WithEvents numAufstaenderwinkel As Galnelio.Controls.NumericUpDown
    Friend WithEvents numAzimut As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDachbreite As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDachlaenge As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDachneigung As Galnelio.Controls.NumericUpDown
    Friend WithEvents numDachueberstand As Galnelio.Controls.NumericUpDown
    Friend WithEvents numFirsthoehe As Galnelio.Controls.NumericUpDown
    Friend WithEvents numFirstlaenge As Galnelio.Controls.NumericUpDown
    Friend WithEvents numGebaeudehoehe As Galnelio.Controls.NumericUpDown
    Friend WithEvents numKrueppelwalmhoehe As Galnelio.Controls.NumericUpDown
    Friend WithEvents numLeistungGesamt As Galnelio.Controls.NumericUpDown
    Friend WithEvents numModulausrichtung As Galnelio.Controls.ComboBox
    Friend WithEvents numModulbreite As Galnelio.Controls.NumericUpDown
    Friend WithEvents numModulhoehe As Galnelio.Controls.NumericUpDown
    Friend WithEvents numNeigung As Galnelio.Controls.NumericUpDown
    Friend WithEvents numTraufhoehe As Galnelio.Controls.NumericUpDown
    Friend WithEvents zbRandabstandLinks As Galnelio.Controls.NumericUpDown
    Friend WithEvents zbRandabstandOben As Galnelio.Controls.NumericUpDown
    Friend WithEvents zbRandabstandRechts As Galnelio.Controls.NumericUpDown
    Friend WithEvents zbRandabstandUnten As Galnelio.Controls.NumericUpDown
    Friend WithEvents TextGebaeudeHoehe As Galnelio.Controls.NumericUpDown
    Friend WithEvents panModulausrichtung As Galnelio.Controls.Panel
    Friend WithEvents panSpaltenbreite As Galnelio.Controls.Panel
    Friend WithEvents panel_Cust_ziegelsysteme As Galnelio.Controls.Panel
    Friend WithEvents pnlDachOptionen As Galnelio.Controls.Panel
    Friend WithEvents pnlErgebnis As Galnelio.Controls.Panel
    Friend WithEvents pnlGenerator2Layout As Galnelio.Controls.Panel
    Friend WithEvents pnlOptionGeneric1Layout As Galnelio.Controls.Panel
    Friend WithEvents pnlOptionSchraeg1 As Galnelio.Controls.Panel
    Friend WithEvents pnlOptionSchraeg2 As Galnelio.Controls.Panel
    Friend WithEvents pnlWirtschaftlichkeitsdaten As Galnelio.Controls.Panel
    Friend WithEvents scrMainframeAnteil As Galnelio.Controls.Panel
    Friend WithEvents tlpOptionOrientierung As Galnelio.Controls.Panel
    Friend WithEvents picDachform As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents picKreisbogen As Galnelio.Controls.PictureBoxLanguage
    Friend WithEvents rb_cust_Blechtafeln As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rb_cust_Staehle As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rb_cust_TrapeztafelFarbe_Gruppieren As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbnDachArtKeil As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbnDachArtKrueppelwalm As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbnDachArtMansard As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbnDachArtPult As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbnDachArtSattel As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbnDachArtVordach As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbnDachArtWalm As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbnDachArtZelt As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbnDachartFlach As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbpAufstaendert As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpFassade As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpFreiflaeche As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpMontageAufdach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpMontageFlachdach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpMontageIndach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpMontageSchraegdach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpPVAbgehaengt As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpPVAufgestaendert As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpPVFlachdach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpPVMast As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbpSchraegdach As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents buAuslegungStarten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buBerechnungStarten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buModuleBelegen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buVerschattung As Galnelio.Controls.ButtonLanguage
    Friend WithEvents txtAnstellwinkel As Galnelio.Controls.TextBox
    Friend WithEvents txtDachneigung As Galnelio.Controls.TextBox
    Friend WithEvents txtFirstkanteHöhe2 As Galnelio.Controls.TextBox
    Friend WithEvents txtFirstkappenhöhe As Galnelio.Controls.TextBox
    Friend WithEvents txtHoeheUeberNN As Galnelio.Controls.TextBox
    Friend WithEvents txtNeigung As Galnelio.Controls.TextBox
    Friend WithEvents txtNeigungswinkel As Galnelio.Controls.TextBox
    Friend WithEvents txtRaumausrichtung As Galnelio.Controls.TextBox
    Friend WithEvents txtSchneelast As Galnelio.Controls.TextBox
    Friend WithEvents txtStreckeFirstKappen As Galnelio.Controls.TextBox
    Friend WithEvents txtVerlustKabel As Galnelio.Controls.TextBox
    Friend WithEvents txtVerlustMismatch As Galnelio.Controls.TextBox
    Friend WithEvents txtVerlustVerschmutzung As Galnelio.Controls.TextBox
    Friend WithEvents txtVerlustWechselrichter As Galnelio.Controls.TextBox
    Friend WithEvents txtWindlast As Galnelio.Controls.TextBox
    Friend WithEvents ucAktionsleiste As UserAktionsleiste

    ''' <summary>
    ''' Schlüssel für die Übersetzung der Kopfzeile an der Seite (setzt InitializeComponent).
    ''' </summary>
    Public Property SideHeaderTextKey As String

    ' Inputs the reader of the page (ModPVscout.2, LeseGeneratorDatenVonGeneratorDatenGui) reads and no part creates.
    Friend WithEvents rbFreieForm As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents rbSonderform As Galnelio.Controls.RadioButton.RadioButtonPicture
    Friend WithEvents nudPfettenbreite As Galnelio.Controls.NumericUpDown
    Friend WithEvents nudSparrenbreite As Galnelio.Controls.NumericUpDown
    Friend WithEvents txtModulzwischenraum As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtWindgeschwindigkeit As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cboLastzone As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cboModultyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents chkDachdachflaeche As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkDachdachflaecheFreiflaeche As Galnelio.Controls.CheckBoxLanguage

    Friend pnlDacharten As System.Windows.Forms.FlowLayoutPanel
    Friend pnlAbmessungen As System.Windows.Forms.FlowLayoutPanel

    Public Sub New()
        InitializeComponent()
        InitializeSteuerelemente()
        InitComboDachkonstruktionen()
        initStartPosZiegelraster()
        fuelleMaxModulreihenzahl()
    End Sub

    Private Sub InitializeSteuerelemente()
        Me.CheckBoxAufgestaendert = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "CheckBoxAufgestaendert", .Visible = False}
        Me.CheckBoxModulausrichtungSueden = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "CheckBoxModulausrichtungSueden", .Visible = False}
        Me.CheckBoxTrapezblech = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "CheckBoxTrapezblech", .Visible = False}
        Me.CheckBoxTrapezblechZweispaltig = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "CheckBoxTrapezblechZweispaltig", .Visible = False}
        Me.chkAutoMontageebene = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkAutoMontageebene", .Visible = False}
        Me.chkDddachFreistellVordergrund = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkDddachFreistellVordergrund", .Visible = False}
        Me.chkbx_Cust_konterlattung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkbx_Cust_konterlattung", .Visible = False}
        ' the covering list of the roof group (comboDacheindeckung), which initDacheindeckung fills and istTrapez reads
        Me.ComboDachdeckung = CType(Me.comboDacheindeckung, Galnelio.Controls.ComboBoxLanguage)
        ' the roof group's steel quality list (comboStahlqualitaet), which initStahlUndBlech fills with the kind's materials
        Me.ComboMaterial = Me.comboStahlqualitaet
        ' the roof construction list the designer shows (ComboDachkonstruktion), under the names the code also calls it
        Me.cbDachkonstruktion = Me.ComboDachkonstruktion
        Me.cbModulausrichtung = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cbModulausrichtung", .Visible = False}
        Me.cbSchneelastzone = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cbSchneelastzone", .Visible = False}
        Me.cbWindzone = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cbWindzone", .Visible = False}
        Me.cb_DachausrichtungKleinMP1 = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_DachausrichtungKleinMP1", .Visible = False}
        ' the covering list initDacheindeckung fills (ComboDachdeckung), under the name the roof reader and writer call it
        Me.cb_Dacheindeckung = Me.ComboDachdeckung
        Me.cb_auswahl_Blech = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_auswahl_Blech", .Visible = False}
        Me.cb_auswahl_Stahl = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_auswahl_Stahl", .Visible = False}
        Me.cbo_Dachkonstruktion = Me.ComboDachkonstruktion
        Me.cbo_startposziegelraster = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cbo_startposziegelraster", .Visible = False}
        Me.cmbDachkonstruktion = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cmbDachkonstruktion", .Visible = False}
        Me.cmbMaxModulreihenzahl = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cmbMaxModulreihenzahl", .Visible = False}
        Me.Label28 = New Galnelio.Controls.LabelLanguage() With {.Name = "Label28", .Visible = False}
        Me.LabelAbstandPfetten = New Galnelio.Controls.LabelLanguage() With {.Name = "LabelAbstandPfetten", .Visible = False}
        Me.label_lbl_cust_EckTrapezFarbe = New Galnelio.Controls.LabelLanguage() With {.Name = "label_lbl_cust_EckTrapezFarbe", .Visible = False}
        Me.label_staehleblech = New Galnelio.Controls.LabelLanguage() With {.Name = "label_staehleblech", .Visible = False}
        Me.lbModulAusrichtung = New Galnelio.Controls.LabelLanguage() With {.Name = "lbModulAusrichtung", .Visible = False}
        Me.lblAnzahlModule = New Galnelio.Controls.LabelLanguage() With {.Name = "lblAnzahlModule", .Visible = False}
        Me.lblDachueberstand = New Galnelio.Controls.LabelLanguage() With {.Name = "lblDachueberstand", .Visible = False}
        Me.lblEingabe1 = New Galnelio.Controls.LabelLanguage() With {.Name = "lblEingabe1", .Visible = False}
        Me.lblEingabe2 = New Galnelio.Controls.LabelLanguage() With {.Name = "lblEingabe2", .Visible = False}
        Me.lblEingabe3 = New Galnelio.Controls.LabelLanguage() With {.Name = "lblEingabe3", .Visible = False}
        Me.lblEingabe4 = New Galnelio.Controls.LabelLanguage() With {.Name = "lblEingabe4", .Visible = False}
        Me.lblFirsthoehe = New Galnelio.Controls.LabelLanguage() With {.Name = "lblFirsthoehe", .Visible = False}
        Me.lblTraufhoehe = New Galnelio.Controls.LabelLanguage() With {.Name = "lblTraufhoehe", .Visible = False}
        Me.lbl_Cust_TrapeztafelFarbe_Gruppieren = New Galnelio.Controls.LabelLanguage() With {.Name = "lbl_Cust_TrapeztafelFarbe_Gruppieren", .Visible = False}
        Me.lbl_cust_EckTrapezFarbe = New Galnelio.Controls.LabelLanguage() With {.Name = "lbl_cust_EckTrapezFarbe", .Visible = False}
        Me.KantenDDW_Blechdicke_Rinne1000 = New Galnelio.Controls.LabelLanguage() With {.Name = "KantenDDW_Blechdicke_Rinne1000", .Visible = False}
        Me.KantenDDW_Blechdicke_Stirn1000 = New Galnelio.Controls.LabelLanguage() With {.Name = "KantenDDW_Blechdicke_Stirn1000", .Visible = False}
        Me.blechDropdown = New Galnelio.Controls.LabelLanguage() With {.Name = "blechDropdown", .Visible = False}
        Me.kantenDropdownGiebelActive = New Galnelio.Controls.LabelLanguage() With {.Name = "kantenDropdownGiebelActive", .Visible = False}
        Me.kantenDropdownTraufeActive = New Galnelio.Controls.LabelLanguage() With {.Name = "kantenDropdownTraufeActive", .Visible = False}
        Me.NumericUpDownAbstandPfetten = New Galnelio.Controls.NumericUpDown() With {.Name = "NumericUpDownAbstandPfetten", .Visible = False, .DecimalPlaces = 2}
        Me.NumericUpDownAzimut = New Galnelio.Controls.NumericUpDown() With {.Name = "NumericUpDownAzimut", .Visible = False, .Maximum = 360D}
        Me.NumericUpDownDachbreite = New Galnelio.Controls.NumericUpDown() With {.Name = "NumericUpDownDachbreite", .Visible = False}
        Me.NumericUpDownDachlaenge = New Galnelio.Controls.NumericUpDown() With {.Name = "NumericUpDownDachlaenge", .Visible = False}
        Me.NumericUpDownDachneigung = New Galnelio.Controls.NumericUpDown() With {.Name = "NumericUpDownDachneigung", .Visible = False}
        Me.NumericUpDownGebaeudehoehe = New Galnelio.Controls.NumericUpDown() With {.Name = "NumericUpDownGebaeudehoehe", .Visible = False}
        Me.NumericUpDownSparrenabstand = New Galnelio.Controls.NumericUpDown() With {.Name = "NumericUpDownSparrenabstand", .Visible = False, .DecimalPlaces = 2, .Value = 0.8D}
        Me.NumericUpDownVorgabe = New Galnelio.Controls.NumericUpDown() With {.Name = "NumericUpDownVorgabe", .Visible = False}
        Me.NumericUpDownZusatzbreite = New Galnelio.Controls.NumericUpDown() With {.Name = "NumericUpDownZusatzbreite", .Visible = False}
        Me.NumericUpDownZusatzhoehe = New Galnelio.Controls.NumericUpDown() With {.Name = "NumericUpDownZusatzhoehe", .Visible = False}
        Me.NumericUpDownZusatzlaenge = New Galnelio.Controls.NumericUpDown() With {.Name = "NumericUpDownZusatzlaenge", .Visible = False}
        Me.ModulBreiteSpinner = New Galnelio.Controls.NumericUpDown() With {.Name = "ModulBreiteSpinner", .Visible = False}
        Me.numAbstandModuleHorizontal = New Galnelio.Controls.NumericUpDown() With {.Name = "numAbstandModuleHorizontal", .Visible = False}
        Me.numAbstandModuleVertikal = New Galnelio.Controls.NumericUpDown() With {.Name = "numAbstandModuleVertikal", .Visible = False}
        Me.numAbstandModulreihen = New Galnelio.Controls.NumericUpDown() With {.Name = "numAbstandModulreihen", .Visible = False}
        Me.numAnstellwinkel = New Galnelio.Controls.NumericUpDown() With {.Name = "numAnstellwinkel", .Visible = False}
        Me.numAnzahlFelder = New Galnelio.Controls.NumericUpDown() With {.Name = "numAnzahlFelder", .Visible = False}
        Me.numAnzahlModulreihen = New Galnelio.Controls.NumericUpDown() With {.Name = "numAnzahlModulreihen", .Visible = False}
        Me.numAnzahlReihen = New Galnelio.Controls.NumericUpDown() With {.Name = "numAnzahlReihen", .Visible = False}
        Me.numAufstaenderwinkel = New Galnelio.Controls.NumericUpDown() With {.Name = "numAufstaenderwinkel", .Visible = False}
        ' The roof-type defaults of Krüppelwalm, Dreieck and Flachdach (setDefault*, UserGeneratorDaten.9) write the same
        ' inputs under their other names (the same defaults 15/5/20/4 as Walmdach's): one input, two names.
        Me.numAzimut = Me.NumericUpDownAzimut
        Me.numDachbreite = Me.NumericUpDownDachlaenge
        Me.numDachlaenge = Me.NumericUpDownDachbreite
        Me.numDachneigung = Me.NumericUpDownDachneigung
        Me.numDachueberstand = New Galnelio.Controls.NumericUpDown() With {.Name = "numDachueberstand", .Visible = False}
        Me.numFirsthoehe = New Galnelio.Controls.NumericUpDown() With {.Name = "numFirsthoehe", .Visible = False}
        Me.numFirstlaenge = Me.NumericUpDownZusatzlaenge
        Me.numGebaeudehoehe = Me.NumericUpDownGebaeudehoehe
        Me.numKrueppelwalmhoehe = Me.NumericUpDownZusatzhoehe
        Me.numLeistungGesamt = New Galnelio.Controls.NumericUpDown() With {.Name = "numLeistungGesamt", .Visible = False}
        Me.numModulausrichtung = New Galnelio.Controls.ComboBox() With {.Name = "numModulausrichtung", .Visible = False}
        Me.numModulbreite = New Galnelio.Controls.NumericUpDown() With {.Name = "numModulbreite", .Visible = False}
        Me.numModulhoehe = New Galnelio.Controls.NumericUpDown() With {.Name = "numModulhoehe", .Visible = False}
        Me.numNeigung = New Galnelio.Controls.NumericUpDown() With {.Name = "numNeigung", .Visible = False}
        Me.numTraufhoehe = New Galnelio.Controls.NumericUpDown() With {.Name = "numTraufhoehe", .Visible = False}
        Me.zbRandabstandLinks = New Galnelio.Controls.NumericUpDown() With {.Name = "zbRandabstandLinks", .Visible = False}
        Me.zbRandabstandOben = New Galnelio.Controls.NumericUpDown() With {.Name = "zbRandabstandOben", .Visible = False}
        Me.zbRandabstandRechts = New Galnelio.Controls.NumericUpDown() With {.Name = "zbRandabstandRechts", .Visible = False}
        Me.zbRandabstandUnten = New Galnelio.Controls.NumericUpDown() With {.Name = "zbRandabstandUnten", .Visible = False}
        Me.TextGebaeudeHoehe = New Galnelio.Controls.NumericUpDown() With {.Name = "TextGebaeudeHoehe", .Visible = False}
        Me.panModulausrichtung = New Galnelio.Controls.Panel() With {.Name = "panModulausrichtung", .Visible = False}
        Me.panSpaltenbreite = New Galnelio.Controls.Panel() With {.Name = "panSpaltenbreite", .Visible = False}
        Me.panel_Cust_ziegelsysteme = New Galnelio.Controls.Panel() With {.Name = "panel_Cust_ziegelsysteme", .Visible = False}
        Me.pnlDachOptionen = New Galnelio.Controls.Panel() With {.Name = "pnlDachOptionen", .Visible = False}
        Me.pnlErgebnis = New Galnelio.Controls.Panel() With {.Name = "pnlErgebnis", .Visible = False}
        Me.pnlGenerator2Layout = New Galnelio.Controls.Panel() With {.Name = "pnlGenerator2Layout", .Visible = False}
        Me.pnlOptionGeneric1Layout = New Galnelio.Controls.Panel() With {.Name = "pnlOptionGeneric1Layout", .Visible = False}
        Me.pnlOptionSchraeg1 = New Galnelio.Controls.Panel() With {.Name = "pnlOptionSchraeg1", .Visible = False}
        Me.pnlOptionSchraeg2 = New Galnelio.Controls.Panel() With {.Name = "pnlOptionSchraeg2", .Visible = False}
        Me.pnlWirtschaftlichkeitsdaten = New Galnelio.Controls.Panel() With {.Name = "pnlWirtschaftlichkeitsdaten", .Visible = False}
        Me.scrMainframeAnteil = New Galnelio.Controls.Panel() With {.Name = "scrMainframeAnteil", .Visible = False}
        Me.tlpOptionOrientierung = New Galnelio.Controls.Panel() With {.Name = "tlpOptionOrientierung", .Visible = False}
        Me.picDachform = New Galnelio.Controls.PictureBoxLanguage() With {.Name = "picDachform", .Visible = False}
        Me.picKreisbogen = New Galnelio.Controls.PictureBoxLanguage() With {.Name = "picKreisbogen", .Visible = False}
        Me.rb_cust_Blechtafeln = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rb_cust_Blechtafeln", .Visible = False}
        Me.rb_cust_Staehle = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rb_cust_Staehle", .Visible = False}
        Me.rb_cust_TrapeztafelFarbe_Gruppieren = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rb_cust_TrapeztafelFarbe_Gruppieren", .Visible = False}
        Me.rbnDachArtKeil = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbnDachArtKeil", .Visible = False}
        Me.rbnDachArtKrueppelwalm = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbnDachArtKrueppelwalm", .Visible = False}
        Me.rbnDachArtMansard = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbnDachArtMansard", .Visible = False}
        Me.rbnDachArtPult = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbnDachArtPult", .Visible = False}
        Me.rbnDachArtSattel = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbnDachArtSattel", .Visible = False}
        Me.rbnDachArtVordach = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbnDachArtVordach", .Visible = False}
        Me.rbnDachArtWalm = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbnDachArtWalm", .Visible = False}
        Me.rbnDachArtZelt = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbnDachArtZelt", .Visible = False}
        Me.rbnDachartFlach = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbnDachartFlach", .Visible = False}
        Me.rbpAufstaendert = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpAufstaendert", .Visible = False}
        Me.rbpFassade = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpFassade", .Visible = False}
        ' the roof-type pictures (declared in UserGeneratorDaten.Designer/.2.Designer, created by no designer part)
        Me.rbpSatteldach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpSatteldach", .Size = New System.Drawing.Size(48, 48)}
        Me.rbpPultdach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpPultdach", .Size = New System.Drawing.Size(48, 48)}
        Me.rbpWalmdach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpWalmdach", .Size = New System.Drawing.Size(48, 48)}
        Me.rbpSchleppdach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpSchleppdach", .Size = New System.Drawing.Size(48, 48)}
        Me.rbpKrueppelwalmdach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpKrueppelwalmdach", .Size = New System.Drawing.Size(48, 48)}
        Me.rbpFlachdach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpFlachdach", .Size = New System.Drawing.Size(48, 48)}
        Me.rbpDreieckdach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpDreieckdach", .Size = New System.Drawing.Size(48, 48)}
        Me.rbpFreiflaeche = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpFreiflaeche", .Visible = False}
        Me.rbpMontageAufdach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpMontageAufdach", .Visible = False}
        Me.rbpMontageFlachdach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpMontageFlachdach", .Visible = False}
        Me.rbpMontageIndach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpMontageIndach", .Visible = False}
        Me.rbpMontageSchraegdach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpMontageSchraegdach", .Visible = False}
        Me.rbpPVAbgehaengt = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpPVAbgehaengt", .Visible = False}
        Me.rbpPVAufgestaendert = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpPVAufgestaendert", .Visible = False}
        Me.rbpPVFlachdach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpPVFlachdach", .Visible = False}
        Me.rbpPVMast = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpPVMast", .Visible = False}
        Me.rbpSchraegdach = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbpSchraegdach", .Visible = False}
        Me.buAuslegungStarten = New Galnelio.Controls.ButtonLanguage() With {.Name = "buAuslegungStarten", .Visible = False}
        Me.buBerechnungStarten = New Galnelio.Controls.ButtonLanguage() With {.Name = "buBerechnungStarten", .Visible = False}
        Me.buModuleBelegen = New Galnelio.Controls.ButtonLanguage() With {.Name = "buModuleBelegen", .Visible = False}
        Me.buVerschattung = New Galnelio.Controls.ButtonLanguage() With {.Name = "buVerschattung", .Visible = False}
        Me.txtAnstellwinkel = New Galnelio.Controls.TextBox() With {.Name = "txtAnstellwinkel", .Visible = False}
        Me.txtDachneigung = New Galnelio.Controls.TextBox() With {.Name = "txtDachneigung", .Visible = False}
        Me.txtFirstkanteHöhe2 = New Galnelio.Controls.TextBox() With {.Name = "txtFirstkanteHöhe2", .Visible = False}
        Me.txtFirstkappenhöhe = New Galnelio.Controls.TextBox() With {.Name = "txtFirstkappenhöhe", .Visible = False}
        Me.txtHoeheUeberNN = New Galnelio.Controls.TextBox() With {.Name = "txtHoeheUeberNN", .Visible = False}
        Me.txtNeigung = New Galnelio.Controls.TextBox() With {.Name = "txtNeigung", .Visible = False}
        Me.txtNeigungswinkel = New Galnelio.Controls.TextBox() With {.Name = "txtNeigungswinkel", .Visible = False}
        Me.txtRaumausrichtung = New Galnelio.Controls.TextBox() With {.Name = "txtRaumausrichtung", .Visible = False}
        Me.txtSchneelast = New Galnelio.Controls.TextBox() With {.Name = "txtSchneelast", .Visible = False}
        Me.txtStreckeFirstKappen = New Galnelio.Controls.TextBox() With {.Name = "txtStreckeFirstKappen", .Visible = False}
        Me.txtVerlustKabel = New Galnelio.Controls.TextBox() With {.Name = "txtVerlustKabel", .Visible = False}
        Me.txtVerlustMismatch = New Galnelio.Controls.TextBox() With {.Name = "txtVerlustMismatch", .Visible = False}
        Me.txtVerlustVerschmutzung = New Galnelio.Controls.TextBox() With {.Name = "txtVerlustVerschmutzung", .Visible = False}
        Me.txtVerlustWechselrichter = New Galnelio.Controls.TextBox() With {.Name = "txtVerlustWechselrichter", .Visible = False}
        Me.txtWindlast = New Galnelio.Controls.TextBox() With {.Name = "txtWindlast", .Visible = False}
        Me.rbFreieForm = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbFreieForm", .Visible = False}
        Me.rbSonderform = New Galnelio.Controls.RadioButton.RadioButtonPicture() With {.Name = "rbSonderform", .Visible = False}
        Me.nudPfettenbreite = New Galnelio.Controls.NumericUpDown() With {.Name = "nudPfettenbreite", .Visible = False, .DecimalPlaces = 2, .Value = 0.1D}
        Me.nudSparrenbreite = New Galnelio.Controls.NumericUpDown() With {.Name = "nudSparrenbreite", .Visible = False, .DecimalPlaces = 2, .Value = 0.1D}
        Me.txtModulzwischenraum = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtModulzwischenraum", .Visible = False}
        Me.txtWindgeschwindigkeit = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtWindgeschwindigkeit", .Visible = False}
        Me.cboLastzone = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cboLastzone", .Visible = False}
        Me.cboModultyp = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cboModultyp", .Visible = False}
        Me.chkDachdachflaeche = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkDachdachflaeche", .Visible = False}
        Me.chkDachdachflaecheFreiflaeche = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkDachdachflaecheFreiflaeche", .Visible = False}
        Me.upBlitzschutz = New Galnelio.UserpartBlitzschutz() With {.Name = "upBlitzschutz", .Visible = False}
        Me.ucAktionsleiste = New UserAktionsleiste() With {.Name = "ucAktionsleiste", .Visible = False}
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.CheckBoxAufgestaendert, Me.CheckBoxModulausrichtungSueden, Me.CheckBoxTrapezblech, Me.CheckBoxTrapezblechZweispaltig, Me.chkAutoMontageebene, Me.chkDddachFreistellVordergrund, Me.chkbx_Cust_konterlattung, Me.ComboDachdeckung, Me.ComboMaterial, Me.cbModulausrichtung, Me.cbSchneelastzone, Me.cbWindzone, Me.cb_DachausrichtungKleinMP1, Me.cb_Dacheindeckung, Me.cb_auswahl_Blech, Me.cb_auswahl_Stahl, Me.cbo_startposziegelraster, Me.cmbDachkonstruktion, Me.cmbMaxModulreihenzahl, Me.Label28, Me.LabelAbstandPfetten, Me.label_lbl_cust_EckTrapezFarbe, Me.label_staehleblech, Me.lbModulAusrichtung, Me.lblAnzahlModule, Me.lblDachueberstand, Me.lblEingabe1, Me.lblEingabe2, Me.lblEingabe3, Me.lblEingabe4, Me.lblFirsthoehe, Me.lblTraufhoehe, Me.lbl_Cust_TrapeztafelFarbe_Gruppieren, Me.lbl_cust_EckTrapezFarbe, Me.KantenDDW_Blechdicke_Rinne1000, Me.KantenDDW_Blechdicke_Stirn1000, Me.blechDropdown, Me.kantenDropdownGiebelActive, Me.kantenDropdownTraufeActive, Me.NumericUpDownAbstandPfetten, Me.NumericUpDownAzimut, Me.NumericUpDownDachbreite, Me.NumericUpDownDachlaenge, Me.NumericUpDownDachneigung, Me.NumericUpDownGebaeudehoehe, Me.NumericUpDownSparrenabstand, Me.NumericUpDownVorgabe, Me.NumericUpDownZusatzbreite, Me.NumericUpDownZusatzhoehe, Me.NumericUpDownZusatzlaenge, Me.ModulBreiteSpinner, Me.numAbstandModuleHorizontal, Me.numAbstandModuleVertikal, Me.numAbstandModulreihen, Me.numAnstellwinkel, Me.numAnzahlFelder, Me.numAnzahlModulreihen, Me.numAnzahlReihen, Me.numAufstaenderwinkel, Me.numAzimut, Me.numDachbreite, Me.numDachlaenge, Me.numDachneigung, Me.numDachueberstand, Me.numFirsthoehe, Me.numFirstlaenge, Me.numGebaeudehoehe, Me.numKrueppelwalmhoehe, Me.numLeistungGesamt, Me.numModulausrichtung, Me.numModulbreite, Me.numModulhoehe, Me.numNeigung, Me.numTraufhoehe, Me.zbRandabstandLinks, Me.zbRandabstandOben, Me.zbRandabstandRechts, Me.zbRandabstandUnten, Me.TextGebaeudeHoehe, Me.panModulausrichtung, Me.panSpaltenbreite, Me.panel_Cust_ziegelsysteme, Me.pnlDachOptionen, Me.pnlErgebnis, Me.pnlGenerator2Layout, Me.pnlOptionGeneric1Layout, Me.pnlOptionSchraeg1, Me.pnlOptionSchraeg2, Me.pnlWirtschaftlichkeitsdaten, Me.scrMainframeAnteil, Me.tlpOptionOrientierung, Me.picDachform, Me.picKreisbogen, Me.rb_cust_Blechtafeln, Me.rb_cust_Staehle, Me.rb_cust_TrapeztafelFarbe_Gruppieren, Me.rbnDachArtKeil, Me.rbnDachArtKrueppelwalm, Me.rbnDachArtMansard, Me.rbnDachArtPult, Me.rbnDachArtSattel, Me.rbnDachArtVordach, Me.rbnDachArtWalm, Me.rbnDachArtZelt, Me.rbnDachartFlach, Me.rbpAufstaendert, Me.rbpFassade, Me.rbpFreiflaeche, Me.rbpMontageAufdach, Me.rbpMontageFlachdach, Me.rbpMontageIndach, Me.rbpMontageSchraegdach, Me.rbpPVAbgehaengt, Me.rbpPVAufgestaendert, Me.rbpPVFlachdach, Me.rbpPVMast, Me.rbpSchraegdach, Me.buAuslegungStarten, Me.buBerechnungStarten, Me.buModuleBelegen, Me.buVerschattung, Me.txtAnstellwinkel, Me.txtDachneigung, Me.txtFirstkanteHöhe2, Me.txtFirstkappenhöhe, Me.txtHoeheUeberNN, Me.txtNeigung, Me.txtNeigungswinkel, Me.txtRaumausrichtung, Me.txtSchneelast, Me.txtStreckeFirstKappen, Me.txtVerlustKabel, Me.txtVerlustMismatch, Me.txtVerlustVerschmutzung, Me.txtVerlustWechselrichter, Me.txtWindlast, Me.upBlitzschutz, Me.ucAktionsleiste, Me.rbFreieForm, Me.rbSonderform, Me.nudPfettenbreite, Me.nudSparrenbreite, Me.txtModulzwischenraum, Me.txtWindgeschwindigkeit, Me.cboLastzone, Me.cboModultyp, Me.chkDachdachflaeche, Me.chkDachdachflaecheFreiflaeche, Me.navigationsLeiste, Me.generatorVorschau, Me.statusMonitorDach}
            Me.Controls.Add(ctrl)
        Next
        ' The roof types are one group of their own (a picture button unchecks the others of its container: in the
        ' page's container, choosing the mounting unchecked the roof type), shown in a row at the top of the page.
        Me.pnlDacharten = New System.Windows.Forms.FlowLayoutPanel() With {.Name = "pnlDacharten", .Dock = System.Windows.Forms.DockStyle.Top, .AutoSize = True}
        Me.pnlDacharten.Controls.AddRange(New System.Windows.Forms.Control() {Me.rbpSatteldach, Me.rbpPultdach, Me.rbpWalmdach, Me.rbpSchleppdach, Me.rbpKrueppelwalmdach, Me.rbpFlachdach, Me.rbpDreieckdach})
        For Each dachart As KeyValuePair(Of Galnelio.Controls.RadioButton.RadioButtonPicture, String) In New Dictionary(Of Galnelio.Controls.RadioButton.RadioButtonPicture, String) From {
                {Me.rbpSatteldach, "Sattel"}, {Me.rbpPultdach, "Pult"}, {Me.rbpWalmdach, "Walm"}, {Me.rbpSchleppdach, "Schlepp"},
                {Me.rbpKrueppelwalmdach, "Krüppel"}, {Me.rbpFlachdach, "Flach"}, {Me.rbpDreieckdach, "Dreieck"}}
            dachart.Key.Image = dachartBild(dachart.Value)
        Next
        Me.Controls.Add(Me.pnlDacharten)
        Me.pnlDacharten.BringToFront()
        ' The roof's dimensions a to e (Abmessung1-5, which the page's reader ModPVscout.2 takes and the roof types'
        ' defaults set) beside the designer's labels a to e (panel2, placed by no designer part), in a row below the types.
        Me.pnlAbmessungen = New System.Windows.Forms.FlowLayoutPanel() With {.Name = "pnlAbmessungen", .Dock = System.Windows.Forms.DockStyle.Top, .AutoSize = True}
        For Each abmessung As KeyValuePair(Of Galnelio.Controls.LabelLanguage, Galnelio.Controls.NumericUpDown) In New Dictionary(Of Galnelio.Controls.LabelLanguage, Galnelio.Controls.NumericUpDown) From {
                {Me.labA, Me.NumericUpDownDachlaenge}, {Me.labB, Me.NumericUpDownDachbreite}, {Me.labC, Me.NumericUpDownZusatzlaenge},
                {Me.labD, Me.NumericUpDownZusatzhoehe}, {Me.labE, Me.NumericUpDownZusatzbreite}}
            abmessung.Key.TextAlign = System.Drawing.ContentAlignment.MiddleRight
            abmessung.Value.DecimalPlaces = 2
            abmessung.Value.Width = 70
            abmessung.Value.Visible = True
            Me.pnlAbmessungen.Controls.Add(abmessung.Key)
            Me.pnlAbmessungen.Controls.Add(abmessung.Value)
        Next
        ' Neigung und Azimut des Dachs (txtNeigung und NumericUpDownAzimut, die der Leser ModPVscout.2 nimmt) mit den
        ' Beschriftungen des Designers in derselben Zeile; die Vorgabe einer Dachart (NumericUpDownDachneigung) steht im Neigungsfeld.
        Me.labDachNeigung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.labAusrichtung.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.txtNeigung.Width = 50
        Me.txtNeigung.Visible = True
        Me.NumericUpDownAzimut.Width = 60
        Me.NumericUpDownAzimut.Visible = True
        Me.pnlAbmessungen.Controls.AddRange(New System.Windows.Forms.Control() {Me.labDachNeigung, Me.txtNeigung, Me.labAusrichtung, Me.NumericUpDownAzimut})
        ' Der Sparrenabstand (m, ab dem Vorgabewert des Dachs 80 cm) unter dem Textschlüssel des Designers (labSparrenAbstand)
        ' und der Pfettenabstand (m) stehen an einem Platz neben der Dachkonstruktion: deren Handler zeigt den passenden.
        Me.Label28.TextKey = "Allgemeine.Dach.Sparrenabstand"
        Me.LabelAbstandPfetten.TextKey = "Allgemeine.Dach.Pfettenabstand"
        For Each abstand As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.Label28, Me.LabelAbstandPfetten}
            DirectCast(abstand, Galnelio.Controls.LabelLanguage).TextAlign = System.Drawing.ContentAlignment.MiddleRight
            abstand.SetBounds(330, 20, 130, 21)
        Next
        Me.NumericUpDownSparrenabstand.SetBounds(465, 20, 60, 21)
        Me.NumericUpDownAbstandPfetten.SetBounds(465, 20, 60, 21)
        Me.Label28.Visible = True
        Me.NumericUpDownSparrenabstand.Visible = True
        ' Die Gebäudehöhe (m, die der Leser ModPVscout.2 dem Dach in mm gibt) in derselben Zeile, unter der Beschriftung des
        ' Designers (labDachHoehe).
        Me.labDachHoehe.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.NumericUpDownGebaeudehoehe.DecimalPlaces = 2
        Me.NumericUpDownGebaeudehoehe.Width = 60
        Me.NumericUpDownGebaeudehoehe.Visible = True
        Me.pnlAbmessungen.Controls.AddRange(New System.Windows.Forms.Control() {Me.labDachHoehe, Me.NumericUpDownGebaeudehoehe})
        AddHandler Me.NumericUpDownDachneigung.ValueChanged, Sub(sender As Object, e As EventArgs) Me.txtNeigung.Text = CStr(Me.NumericUpDownDachneigung.Value)
        Me.Controls.Add(Me.pnlAbmessungen)
        Me.pnlAbmessungen.BringToFront()
        ' Die Gruppe des Dachs (GroupBoxDach) unter den Maßen, ihre Eingaben in drei Zeilen: Dachkonstruktion mit dem Abstand,
        ' Eindeckung und Trapezeindeckung, Materialart, Stahlqualität und Blechdicke. Die übrigen Felder der Gruppe liest der
        ' Leser der Seite nicht, sie bleiben verborgen.
        For Each feld As System.Windows.Forms.Control In Me.GroupBoxDach.Controls
            feld.Visible = False
        Next
        For Each platz As KeyValuePair(Of System.Windows.Forms.Control, System.Drawing.Rectangle) In New Dictionary(Of System.Windows.Forms.Control, System.Drawing.Rectangle) From {
                {Me.labDachkonstruktion, New System.Drawing.Rectangle(5, 20, 110, 21)}, {Me.ComboDachkonstruktion, New System.Drawing.Rectangle(120, 20, 200, 21)},
                {Me.labDacheindeckung, New System.Drawing.Rectangle(5, 50, 110, 21)}, {Me.comboDacheindeckung, New System.Drawing.Rectangle(120, 50, 200, 21)},
                {Me.checkTrapezeindeckung, New System.Drawing.Rectangle(330, 50, 250, 21)},
                {Me.labMaterialart, New System.Drawing.Rectangle(5, 80, 110, 21)}, {Me.comboMaterialart, New System.Drawing.Rectangle(120, 80, 200, 21)},
                {Me.labStahlqualitaet, New System.Drawing.Rectangle(330, 80, 130, 21)}, {Me.comboStahlqualitaet, New System.Drawing.Rectangle(465, 80, 200, 21)},
                {Me.labBlechdicke, New System.Drawing.Rectangle(675, 80, 110, 21)}, {Me.comboBlechdicke, New System.Drawing.Rectangle(790, 80, 70, 21)},
                {Me.labBlechdicke_Einheit, New System.Drawing.Rectangle(865, 80, 30, 21)}}
            Me.GroupBoxDach.Controls.Add(platz.Key)
            platz.Key.Bounds = platz.Value
            platz.Key.Visible = True
            If TypeOf platz.Key Is Galnelio.Controls.LabelLanguage Then DirectCast(platz.Key, Galnelio.Controls.LabelLanguage).TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Next
        Me.GroupBoxDach.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label28, Me.NumericUpDownSparrenabstand, Me.LabelAbstandPfetten, Me.NumericUpDownAbstandPfetten})
        ' Die Beschriftung der Paneelausrichtung zeigen die Vorgaben des Flachdachs: rechts in der ersten Zeile.
        Me.labModulausrichtung.SetBounds(675, 20, 220, 21)
        Me.GroupBoxDach.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBoxDach.Height = 110
        Me.GroupBoxDach.BringToFront()
        ' Die Materialarten (Stahl, Aluminium): ihre Wahl füllt Stahlqualität und Blechdicken (initStahlUndBlech).
        Me.comboMaterialart.Items.AddRange(New Object() {Galnelio.Typ.Materialart.STAHL, Galnelio.Typ.Materialart.ALUMINIUM})
        Me.comboMaterialart.SelectedItem = Galnelio.Typ.Materialart.STAHL
        initStahlUndBlech(True)
        AddHandler Me.comboMaterialart.SelectedIndexChanged, Sub(sender As Object, e As EventArgs) initStahlUndBlech(True)
        AddHandler Me.checkTrapezeindeckung.CheckedChanged, AddressOf checkTrapezeindeckung_CheckedChanged
        ' Die Wahl der Dachkonstruktion zeigt den Sparren- oder den Pfettenabstand (setLanguage hängt den Handler nur neu an).
        AddHandler Me.ComboDachkonstruktion.SelectedIndexChanged, AddressOf ComboDachkonstruktion_SelectedIndexChanged
    End Sub

End Class
