''' <summary>
''' Designer-Teil des Dialogs Programmeinstellungen: erzeugt die Steuerelemente, die der Code der
''' übrigen Teile benutzt, und legt sie registerweise (Allgemein, Auslegung, Verschattung,
''' Dachzeichnung, Stückliste) untereinander ab.
''' </summary>
Partial Class FrmProgrammSetting
    Inherits FrmBase
    Friend WithEvents cobMaterialMaterialverbund As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobMaterialFlashing As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobMaterialPVM_ARTIKEL_OR_BESCRIPTION As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobMaterialMittenklemmen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobMaterialEndklemmen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobMaterialRohre As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobMaterialEndkappen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbMaterialFundamente As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbMaterialBallastierung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbMonatsverschattung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbVerschattungStanddrehen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbAuswertungstabelleVerschattung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbVerschattungsuebersicht As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbVerschattungsstatistik As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents comboSonnenstandsalgorithmus As System.Windows.Forms.ComboBox

    Public Sub New(ByVal p_parent As Form, ByVal p_title As String)
        MyBase.New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        Me.Title = p_title
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.m_ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.userRegisterkarten = New Galnelio.Controls.Navigation.Registerkarten()
        Me.pAllgemein = New Galnelio.Controls.Panel()
        Me.labAllgemeinesTitel = New Galnelio.Controls.LabelLanguage()
        Me.labDefaultSprache = New Galnelio.Controls.LabelLanguage()
        Me.comboCultureInfos = New Galnelio.Controls.ComboBox()
        Me.labDefaulteinheitensystem = New Galnelio.Controls.LabelLanguage()
        Me.comboEinheitensysteme = New Galnelio.Controls.ComboBox()
        Me.chkAusdruckSW = New Galnelio.Controls.CheckBoxLanguage()
        Me.chkSpeicherDiagrammEinspaltig = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbKundenArtikelnummern = New Galnelio.Controls.CheckBoxLanguage()
        Me.comboKundenArtikelnummern = New Galnelio.Controls.ComboBox()
        Me.labPfadProjektdateien = New Galnelio.Controls.LabelLanguage()
        Me.tbPfadProjektdateien = New Galnelio.Controls.TextBox()
        Me.buPfadauswahlzuProjektdateien = New Galnelio.Controls.ButtonLanguage()
        Me.labPfadStuecklistenexport = New Galnelio.Controls.LabelLanguage()
        Me.tbPfadStuecklistenexport = New Galnelio.Controls.TextBox()
        Me.buPfadauswahlzuStuecklistenexporten = New Galnelio.Controls.ButtonLanguage()
        Me.labPfadDB = New Galnelio.Controls.LabelLanguage()
        Me.cbUsePathDB = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbPfadDB = New Galnelio.Controls.TextBox()
        Me.buPfadauswahlzuPfadDB = New Galnelio.Controls.ButtonLanguage()
        Me.labDefaultPVM = New Galnelio.Controls.LabelLanguage()
        Me.labAktuellesPVM = New Galnelio.Controls.Label()
        Me.buAktuellesPVM = New Galnelio.Controls.ButtonLanguage()
        Me.pStandort = New Galnelio.Controls.Panel()
        Me.pVKAufschlaege = New Galnelio.Controls.Panel()
        Me.pAuslegung = New Galnelio.Controls.Panel()
        Me.labAuslegungsverhaeltnis = New Galnelio.Controls.LabelLanguage()
        Me.cbBenutzeUserAuslegungsverhaeltnis = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbAuslegungsverhaeltnisVon_Prozent = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbAuslegungsverhaeltnisBis_Prozent = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labTemperaturModul = New Galnelio.Controls.LabelLanguage()
        Me.cbBenutzeUserModulTemperatur = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbTemperaturVonUoc_Grad = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbTemperaturVonUmpp_Grad = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbTemperaturBis_Grad = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.cbMaxPhasenSchieflastBeachten = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbBenutzeUserMaxSchieflast = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbMaxSchieflast = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbSpannungsabfall_Maximal = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labArtdesFiltersWR = New Galnelio.Controls.LabelLanguage()
        Me.cbArtdesFiltersWR = New System.Windows.Forms.CheckBox()
        Me.cmbFilterWaehlenWR = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.labArtdesFiltersPV = New Galnelio.Controls.LabelLanguage()
        Me.cbArtdesFiltersPV = New System.Windows.Forms.CheckBox()
        Me.cmbFilterWaehlenPV = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.cbAuslegungsalternativenErtrag = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbModulvarianzVerwenden = New Galnelio.Controls.CheckBoxLanguage()
        Me.pVerschattung = New Galnelio.Controls.Panel()
        Me.tbBerechnungsintervall_minuten = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbMinimalerSonnenwinkelUeberHorizont_grad = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbMinimalerSonnenwinkelUeberGebaeude_grad = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cbMonatsverschattung = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbVerschattungStanddrehen = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbAuswertungstabelleVerschattung = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbVerschattungsuebersicht = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbVerschattungsstatistik = New Galnelio.Controls.CheckBoxLanguage()
        ' Die Wahl des Sonnenstandsalgorithmus (Einstellung VerschattungSonnenstandsalgorithmus): 002's drei, unter ihrem Klassennamen.
        Me.comboSonnenstandsalgorithmus = New System.Windows.Forms.ComboBox() With {.Name = "comboSonnenstandsalgorithmus", .DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList, .Width = 200, .FormattingEnabled = True}
        Me.comboSonnenstandsalgorithmus.Items.AddRange(New Object() {Galnelio.Verschattung.Sonnenstandsalgorithmus.SonnenstandsalgorithmusEnum.DIN5034TEIL2, Galnelio.Verschattung.Sonnenstandsalgorithmus.SonnenstandsalgorithmusEnum.SUNAE, Galnelio.Verschattung.Sonnenstandsalgorithmus.SonnenstandsalgorithmusEnum.SOLPOS})
        AddHandler Me.comboSonnenstandsalgorithmus.Format, Sub(sender As Object, e As System.Windows.Forms.ListControlConvertEventArgs) e.Value = e.ListItem.GetType().Name
        Me.pDachzeichnung = New Galnelio.Controls.Panel()
        Me.labWartungsgangTitel = New Galnelio.Controls.LabelLanguage()
        Me.cbDachzeichnungWartungGangXAktiv = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbDachzeichnungWartungsgangXAbstandBeginnenNach_m = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbDachzeichnungWartungsgangBreiteX_m = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.cbDachzeichnungWartungGangYAktiv = New Galnelio.Controls.CheckBoxLanguage()
        Me.tbDachzeichnungWartungsgangYAbstandBeginnenNach_m = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbDachzeichnungWartungsgangBreiteY_m = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labDarstellungSchraegdachTitel = New Galnelio.Controls.LabelLanguage()
        Me.chkTexturVerwendenSchraegdach = New Galnelio.Controls.CheckBoxLanguage()
        Me.picSchraegdach = New Galnelio.Controls.PictureBox()
        Me.picTexturBenutzerSchraegdach = New Galnelio.Controls.PictureBox()
        Me.buBenTexSchraegDurchsuchen = New Galnelio.Controls.ButtonLanguage()
        Me.buBenTexSchraegDelete = New Galnelio.Controls.ButtonLanguage()
        Me.labDarstellungFlachdachTitel = New Galnelio.Controls.LabelLanguage()
        Me.chkTexturVerwendenFlachdach = New Galnelio.Controls.CheckBoxLanguage()
        Me.picFlachdach = New Galnelio.Controls.PictureBox()
        Me.picTexturBenutzerFlachdach = New Galnelio.Controls.PictureBox()
        Me.buBenTexFlachDurchsuchen = New Galnelio.Controls.ButtonLanguage()
        Me.buBenTexFlachDelete = New Galnelio.Controls.ButtonLanguage()
        Me.pStueckliste = New Galnelio.Controls.Panel()
        Me.labStuecklisteSetting = New Galnelio.Controls.LabelLanguage()
        Me.labStuecklisteSettingSeperator = New Galnelio.Controls.LabelLanguage()
        Me.comboStuecklisteSeperator = New Galnelio.Controls.ComboBoxLanguage()
        Me.labStuecklisteSettingSpalte1Und2 = New Galnelio.Controls.LabelLanguage()
        Me.comboStuecklisteSpalte1 = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboStuecklisteSpalte2 = New Galnelio.Controls.ComboBoxLanguage()
        Me.labStuecklisteSettingSpalte3Und4 = New Galnelio.Controls.LabelLanguage()
        Me.comboStuecklisteSpalte3 = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboStuecklisteSpalte4 = New Galnelio.Controls.ComboBoxLanguage()
        Me.labStuecklisteSettingSpalte5Und6 = New Galnelio.Controls.LabelLanguage()
        Me.comboStuecklisteSpalte5 = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboStuecklisteSpalte6 = New Galnelio.Controls.ComboBoxLanguage()
        Me.labStuecklisteSettingSpalte7 = New Galnelio.Controls.LabelLanguage()
        Me.comboStuecklisteSpalte7 = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobMaterialMaterialverbund = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobMaterialFlashing = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobMaterialPVM_ARTIKEL_OR_BESCRIPTION = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobMaterialMittenklemmen = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobMaterialEndklemmen = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobMaterialRohre = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobMaterialEndkappen = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbMaterialFundamente = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbMaterialBallastierung = New Galnelio.Controls.CheckBoxLanguage()
        Me.labStandortStandardTitel = New Galnelio.Controls.LabelLanguage()
        Me.userStandortAuswahl = New Galnelio.Controls.UserStandortAuswahl()
        Me.LabTitleMarktpartnerpreis = New Galnelio.Controls.LabelLanguage()
        Me.tb_Aufschlag_PVModule = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Aufschlag_WR = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Aufschlag_Gestell = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Aufschlag_RestlicheArtikel = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labTitleKundenAufschlaege = New Galnelio.Controls.LabelLanguage()
        Me.tb_Endkunden_Aufschlag_AlleArtikel = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.labFarbe1 = New Galnelio.Controls.LabelLanguage()
        Me.panFarbe1 = New System.Windows.Forms.Panel()
        Me.labFarbe2 = New Galnelio.Controls.LabelLanguage()
        Me.panFarbe2 = New System.Windows.Forms.Panel()
        Me.labFarbe3 = New Galnelio.Controls.LabelLanguage()
        Me.panFarbe3 = New System.Windows.Forms.Panel()
        Me.labFarbe4 = New Galnelio.Controls.LabelLanguage()
        Me.panFarbe4 = New System.Windows.Forms.Panel()
        Me.labFarbe5 = New Galnelio.Controls.LabelLanguage()
        Me.panFarbe5 = New System.Windows.Forms.Panel()

        '
        ' pStandort
        '
        Dim flow_pStandort As New System.Windows.Forms.FlowLayoutPanel()
        flow_pStandort.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flow_pStandort.WrapContents = False
        flow_pStandort.AutoSize = True
        flow_pStandort.Dock = System.Windows.Forms.DockStyle.Fill
        flow_pStandort.Controls.Add(Me.labStandortStandardTitel)
        flow_pStandort.Controls.Add(Me.userStandortAuswahl)
        Me.pStandort.Controls.Add(flow_pStandort)
        Me.pStandort.Name = "pStandort"
        Me.pStandort.AutoSize = True
        '
        ' pVKAufschlaege
        '
        Dim flow_pVKAufschlaege As New System.Windows.Forms.FlowLayoutPanel()
        flow_pVKAufschlaege.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flow_pVKAufschlaege.WrapContents = False
        flow_pVKAufschlaege.AutoSize = True
        flow_pVKAufschlaege.Dock = System.Windows.Forms.DockStyle.Fill
        flow_pVKAufschlaege.Controls.Add(Me.LabTitleMarktpartnerpreis)
        flow_pVKAufschlaege.Controls.Add(Me.tb_Aufschlag_PVModule)
        flow_pVKAufschlaege.Controls.Add(Me.tb_Aufschlag_WR)
        flow_pVKAufschlaege.Controls.Add(Me.tb_Aufschlag_Gestell)
        flow_pVKAufschlaege.Controls.Add(Me.tb_Aufschlag_RestlicheArtikel)
        flow_pVKAufschlaege.Controls.Add(Me.labTitleKundenAufschlaege)
        flow_pVKAufschlaege.Controls.Add(Me.tb_Endkunden_Aufschlag_AlleArtikel)
        Me.pVKAufschlaege.Controls.Add(flow_pVKAufschlaege)
        Me.pVKAufschlaege.Name = "pVKAufschlaege"
        Me.pVKAufschlaege.AutoSize = True
        '
        ' Panel3
        '
        Dim flow_Panel3 As New System.Windows.Forms.FlowLayoutPanel()
        flow_Panel3.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flow_Panel3.WrapContents = False
        flow_Panel3.AutoSize = True
        flow_Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        flow_Panel3.Controls.Add(Me.labFarbe1)
        flow_Panel3.Controls.Add(Me.panFarbe1)
        flow_Panel3.Controls.Add(Me.labFarbe2)
        flow_Panel3.Controls.Add(Me.panFarbe2)
        flow_Panel3.Controls.Add(Me.labFarbe3)
        flow_Panel3.Controls.Add(Me.panFarbe3)
        flow_Panel3.Controls.Add(Me.labFarbe4)
        flow_Panel3.Controls.Add(Me.panFarbe4)
        flow_Panel3.Controls.Add(Me.labFarbe5)
        flow_Panel3.Controls.Add(Me.panFarbe5)
        Me.Panel3.Controls.Add(flow_Panel3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.AutoSize = True
        '
        ' pAllgemein
        '
        Dim flow_pAllgemein As New System.Windows.Forms.FlowLayoutPanel()
        flow_pAllgemein.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flow_pAllgemein.WrapContents = False
        flow_pAllgemein.AutoSize = True
        flow_pAllgemein.Dock = System.Windows.Forms.DockStyle.Fill
        flow_pAllgemein.Controls.Add(Me.labAllgemeinesTitel)
        flow_pAllgemein.Controls.Add(Me.labDefaultSprache)
        flow_pAllgemein.Controls.Add(Me.comboCultureInfos)
        flow_pAllgemein.Controls.Add(Me.labDefaulteinheitensystem)
        flow_pAllgemein.Controls.Add(Me.comboEinheitensysteme)
        flow_pAllgemein.Controls.Add(Me.chkAusdruckSW)
        flow_pAllgemein.Controls.Add(Me.chkSpeicherDiagrammEinspaltig)
        flow_pAllgemein.Controls.Add(Me.cbKundenArtikelnummern)
        flow_pAllgemein.Controls.Add(Me.comboKundenArtikelnummern)
        flow_pAllgemein.Controls.Add(Me.labPfadProjektdateien)
        flow_pAllgemein.Controls.Add(Me.tbPfadProjektdateien)
        flow_pAllgemein.Controls.Add(Me.buPfadauswahlzuProjektdateien)
        flow_pAllgemein.Controls.Add(Me.labPfadStuecklistenexport)
        flow_pAllgemein.Controls.Add(Me.tbPfadStuecklistenexport)
        flow_pAllgemein.Controls.Add(Me.buPfadauswahlzuStuecklistenexporten)
        flow_pAllgemein.Controls.Add(Me.labPfadDB)
        flow_pAllgemein.Controls.Add(Me.cbUsePathDB)
        flow_pAllgemein.Controls.Add(Me.tbPfadDB)
        flow_pAllgemein.Controls.Add(Me.buPfadauswahlzuPfadDB)
        flow_pAllgemein.Controls.Add(Me.labDefaultPVM)
        flow_pAllgemein.Controls.Add(Me.labAktuellesPVM)
        flow_pAllgemein.Controls.Add(Me.buAktuellesPVM)
        flow_pAllgemein.Controls.Add(Me.pStandort)
        flow_pAllgemein.Controls.Add(Me.pVKAufschlaege)
        initErweiterteSteuerelemente(flow_pAllgemein)
        Me.pAllgemein.Controls.Add(flow_pAllgemein)
        Me.pAllgemein.Name = "pAllgemein"
        Me.pAllgemein.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pAllgemein.AutoScroll = True
        '
        ' pAuslegung
        '
        Dim flow_pAuslegung As New System.Windows.Forms.FlowLayoutPanel()
        flow_pAuslegung.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flow_pAuslegung.WrapContents = False
        flow_pAuslegung.AutoSize = True
        flow_pAuslegung.Dock = System.Windows.Forms.DockStyle.Fill
        flow_pAuslegung.Controls.Add(Me.labAuslegungsverhaeltnis)
        flow_pAuslegung.Controls.Add(Me.cbBenutzeUserAuslegungsverhaeltnis)
        flow_pAuslegung.Controls.Add(Me.tbAuslegungsverhaeltnisVon_Prozent)
        flow_pAuslegung.Controls.Add(Me.tbAuslegungsverhaeltnisBis_Prozent)
        flow_pAuslegung.Controls.Add(Me.labTemperaturModul)
        flow_pAuslegung.Controls.Add(Me.cbBenutzeUserModulTemperatur)
        flow_pAuslegung.Controls.Add(Me.tbTemperaturVonUoc_Grad)
        flow_pAuslegung.Controls.Add(Me.tbTemperaturVonUmpp_Grad)
        flow_pAuslegung.Controls.Add(Me.tbTemperaturBis_Grad)
        flow_pAuslegung.Controls.Add(Me.cbMaxPhasenSchieflastBeachten)
        flow_pAuslegung.Controls.Add(Me.cbBenutzeUserMaxSchieflast)
        flow_pAuslegung.Controls.Add(Me.tbMaxSchieflast)
        flow_pAuslegung.Controls.Add(Me.tbSpannungsabfall_Maximal)
        flow_pAuslegung.Controls.Add(Me.labArtdesFiltersWR)
        flow_pAuslegung.Controls.Add(Me.cbArtdesFiltersWR)
        flow_pAuslegung.Controls.Add(Me.cmbFilterWaehlenWR)
        flow_pAuslegung.Controls.Add(Me.labArtdesFiltersPV)
        flow_pAuslegung.Controls.Add(Me.cbArtdesFiltersPV)
        flow_pAuslegung.Controls.Add(Me.cmbFilterWaehlenPV)
        flow_pAuslegung.Controls.Add(Me.cbAuslegungsalternativenErtrag)
        flow_pAuslegung.Controls.Add(Me.cbModulvarianzVerwenden)
        Me.pAuslegung.Controls.Add(flow_pAuslegung)
        Me.pAuslegung.Name = "pAuslegung"
        Me.pAuslegung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pAuslegung.AutoScroll = True
        '
        ' pVerschattung
        '
        Dim flow_pVerschattung As New System.Windows.Forms.FlowLayoutPanel()
        flow_pVerschattung.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flow_pVerschattung.WrapContents = False
        flow_pVerschattung.AutoSize = True
        flow_pVerschattung.Dock = System.Windows.Forms.DockStyle.Fill
        flow_pVerschattung.Controls.Add(Me.tbBerechnungsintervall_minuten)
        flow_pVerschattung.Controls.Add(Me.tbMinimalerSonnenwinkelUeberHorizont_grad)
        flow_pVerschattung.Controls.Add(Me.tbMinimalerSonnenwinkelUeberGebaeude_grad)
        flow_pVerschattung.Controls.Add(Me.comboSonnenstandsalgorithmus)
        flow_pVerschattung.Controls.Add(Me.Panel3)
        flow_pVerschattung.Controls.Add(Me.cbMonatsverschattung)
        flow_pVerschattung.Controls.Add(Me.cbVerschattungStanddrehen)
        flow_pVerschattung.Controls.Add(Me.cbAuswertungstabelleVerschattung)
        flow_pVerschattung.Controls.Add(Me.cbVerschattungsuebersicht)
        flow_pVerschattung.Controls.Add(Me.cbVerschattungsstatistik)
        Me.pVerschattung.Controls.Add(flow_pVerschattung)
        Me.pVerschattung.Name = "pVerschattung"
        Me.pVerschattung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pVerschattung.AutoScroll = True
        '
        ' pDachzeichnung
        '
        Dim flow_pDachzeichnung As New System.Windows.Forms.FlowLayoutPanel()
        flow_pDachzeichnung.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flow_pDachzeichnung.WrapContents = False
        flow_pDachzeichnung.AutoSize = True
        flow_pDachzeichnung.Dock = System.Windows.Forms.DockStyle.Fill
        flow_pDachzeichnung.Controls.Add(Me.labWartungsgangTitel)
        flow_pDachzeichnung.Controls.Add(Me.cbDachzeichnungWartungGangXAktiv)
        flow_pDachzeichnung.Controls.Add(Me.tbDachzeichnungWartungsgangXAbstandBeginnenNach_m)
        flow_pDachzeichnung.Controls.Add(Me.tbDachzeichnungWartungsgangBreiteX_m)
        flow_pDachzeichnung.Controls.Add(Me.cbDachzeichnungWartungGangYAktiv)
        flow_pDachzeichnung.Controls.Add(Me.tbDachzeichnungWartungsgangYAbstandBeginnenNach_m)
        flow_pDachzeichnung.Controls.Add(Me.tbDachzeichnungWartungsgangBreiteY_m)
        flow_pDachzeichnung.Controls.Add(Me.labDarstellungSchraegdachTitel)
        flow_pDachzeichnung.Controls.Add(Me.chkTexturVerwendenSchraegdach)
        flow_pDachzeichnung.Controls.Add(Me.picSchraegdach)
        flow_pDachzeichnung.Controls.Add(Me.picTexturBenutzerSchraegdach)
        flow_pDachzeichnung.Controls.Add(Me.buBenTexSchraegDurchsuchen)
        flow_pDachzeichnung.Controls.Add(Me.buBenTexSchraegDelete)
        flow_pDachzeichnung.Controls.Add(Me.labDarstellungFlachdachTitel)
        flow_pDachzeichnung.Controls.Add(Me.chkTexturVerwendenFlachdach)
        flow_pDachzeichnung.Controls.Add(Me.picFlachdach)
        flow_pDachzeichnung.Controls.Add(Me.picTexturBenutzerFlachdach)
        flow_pDachzeichnung.Controls.Add(Me.buBenTexFlachDurchsuchen)
        flow_pDachzeichnung.Controls.Add(Me.buBenTexFlachDelete)
        Me.pDachzeichnung.Controls.Add(flow_pDachzeichnung)
        Me.pDachzeichnung.Name = "pDachzeichnung"
        Me.pDachzeichnung.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pDachzeichnung.AutoScroll = True
        '
        ' pStueckliste
        '
        Dim flow_pStueckliste As New System.Windows.Forms.FlowLayoutPanel()
        flow_pStueckliste.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        flow_pStueckliste.WrapContents = False
        flow_pStueckliste.AutoSize = True
        flow_pStueckliste.Dock = System.Windows.Forms.DockStyle.Fill
        flow_pStueckliste.Controls.Add(Me.labStuecklisteSetting)
        flow_pStueckliste.Controls.Add(Me.labStuecklisteSettingSeperator)
        flow_pStueckliste.Controls.Add(Me.comboStuecklisteSeperator)
        flow_pStueckliste.Controls.Add(Me.labStuecklisteSettingSpalte1Und2)
        flow_pStueckliste.Controls.Add(Me.comboStuecklisteSpalte1)
        flow_pStueckliste.Controls.Add(Me.comboStuecklisteSpalte2)
        flow_pStueckliste.Controls.Add(Me.labStuecklisteSettingSpalte3Und4)
        flow_pStueckliste.Controls.Add(Me.comboStuecklisteSpalte3)
        flow_pStueckliste.Controls.Add(Me.comboStuecklisteSpalte4)
        flow_pStueckliste.Controls.Add(Me.labStuecklisteSettingSpalte5Und6)
        flow_pStueckliste.Controls.Add(Me.comboStuecklisteSpalte5)
        flow_pStueckliste.Controls.Add(Me.comboStuecklisteSpalte6)
        flow_pStueckliste.Controls.Add(Me.labStuecklisteSettingSpalte7)
        flow_pStueckliste.Controls.Add(Me.comboStuecklisteSpalte7)
        flow_pStueckliste.Controls.Add(Me.cobMaterialMaterialverbund)
        flow_pStueckliste.Controls.Add(Me.cobMaterialFlashing)
        flow_pStueckliste.Controls.Add(Me.cobMaterialPVM_ARTIKEL_OR_BESCRIPTION)
        flow_pStueckliste.Controls.Add(Me.cobMaterialMittenklemmen)
        flow_pStueckliste.Controls.Add(Me.cobMaterialEndklemmen)
        flow_pStueckliste.Controls.Add(Me.cobMaterialRohre)
        flow_pStueckliste.Controls.Add(Me.cobMaterialEndkappen)
        flow_pStueckliste.Controls.Add(Me.cbMaterialFundamente)
        flow_pStueckliste.Controls.Add(Me.cbMaterialBallastierung)
        Me.pStueckliste.Controls.Add(flow_pStueckliste)
        Me.pStueckliste.Name = "pStueckliste"
        Me.pStueckliste.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pStueckliste.AutoScroll = True
        '
        ' Farbfelder der Schattenfarben
        '
        Me.panFarbe1.Size = New System.Drawing.Size(60, 20)
        Me.panFarbe1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panFarbe2.Size = New System.Drawing.Size(60, 20)
        Me.panFarbe2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panFarbe3.Size = New System.Drawing.Size(60, 20)
        Me.panFarbe3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panFarbe4.Size = New System.Drawing.Size(60, 20)
        Me.panFarbe4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panFarbe5.Size = New System.Drawing.Size(60, 20)
        Me.panFarbe5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        '
        ' userRegisterkarten
        '
        Me.userRegisterkarten.Name = "userRegisterkarten"
        Me.userRegisterkarten.Dock = System.Windows.Forms.DockStyle.Top
        Me.userRegisterkarten.Height = 37
        '
        ' FrmProgrammSetting
        '
        Me.ClientSize = New System.Drawing.Size(745, 560)
        ' Die Seiten füllen die Fläche über der Knopfleiste der Basis (OK, Schließen unten rechts), nicht über ihr.
        Me.Padding = New System.Windows.Forms.Padding(0, 0, 0, 40)
        ' FrmBase holt jedes hinzugefügte Steuerelement nach vorn (frmBase_ControlAdded): die Kartenleiste kommt zuerst,
        ' so wird sie zuerst angedockt und die Seiten füllen die Fläche unter ihr, statt unter ihr zu liegen.
        Me.Controls.Add(Me.userRegisterkarten)
        Me.Controls.Add(Me.pStueckliste)
        Me.Controls.Add(Me.pDachzeichnung)
        Me.Controls.Add(Me.pVerschattung)
        Me.Controls.Add(Me.pAuslegung)
        Me.Controls.Add(Me.pAllgemein)
        Me.Name = "FrmProgrammSetting"

        AddHandler Me.buPfadauswahlzuPfadDB.Click, AddressOf Me.buPfadauswahlzuPfadDB_Click
        AddHandler Me.cbUsePathDB.CheckedChanged, AddressOf Me.cbUsePathDB_CheckedChanged
        AddHandler Me.userStandortAuswahl.LieferantChanged, AddressOf Me.userStandortAuswahl_LieferantChanged
        AddHandler Me.userStandortAuswahl.OrtChanged, AddressOf Me.userStandortAuswahl1_OrtChanged
        AddHandler Me.userStandortAuswahl.HoleLieferantVonStandort, AddressOf Me.userStandortAuswahl1_HoleLieferantVonStandort
        AddHandler Me.cbDachzeichnungWartungGangXAktiv.CheckedChanged, AddressOf Me.cbDachzeichnungWartungGangXAktiv_CheckedChanged
        AddHandler Me.cbDachzeichnungWartungGangYAktiv.CheckedChanged, AddressOf Me.cbDachzeichnungWartungGangYAktiv_CheckedChanged
        AddHandler Me.buPfadauswahlzuProjektdateien.Click, AddressOf Me.buPfadauswahlzuProjektdateien_Click
        AddHandler Me.buPfadauswahlzuStuecklistenexporten.Click, AddressOf Me.buPfadauswahlzuStuecklistenexporten_Click
        AddHandler Me.buAktuellesPVM.Click, AddressOf Me.buAktuellesPVM_Click
        AddHandler Me.cbBenutzeUserAuslegungsverhaeltnis.CheckedChanged, AddressOf Me.cbBenutzeUserAuslegungsverhaeltnis_CheckedChanged
        AddHandler Me.cbBenutzeUserModulTemperatur.CheckedChanged, AddressOf Me.cbBenutzeUserModulTemperatur_CheckedChanged
        AddHandler Me.cbBenutzeUserMaxSchieflast.CheckedChanged, AddressOf Me.cbBenutzeUserMaxSchieflast_CheckedChanged
        AddHandler Me.buBenTexSchraegDurchsuchen.Click, AddressOf Me.buBenTexSchraegDurchsuchen_Click
        AddHandler Me.buBenTexSchraegDelete.Click, AddressOf Me.buBenTexSchraegDelete_Click
        AddHandler Me.buBenTexFlachDurchsuchen.Click, AddressOf Me.buBenTexFlachdachDurchsuchen_Click
        AddHandler Me.buBenTexFlachDelete.Click, AddressOf Me.buBenTexflachdachDelete_Click
        AddHandler Me.panFarbe1.BackColorChanged, AddressOf Me.panFarbe1_BackColorChanged
        AddHandler Me.panFarbe1.Click, AddressOf Me.panFarbe1_Click
        AddHandler Me.panFarbe2.BackColorChanged, AddressOf Me.panFarbe2_BackColorChanged
        AddHandler Me.panFarbe2.Click, AddressOf Me.panFarbe2_Click
        AddHandler Me.panFarbe3.BackColorChanged, AddressOf Me.panFarbe3_BackColorChanged
        AddHandler Me.panFarbe3.Click, AddressOf Me.panFarbe3_Click
        AddHandler Me.panFarbe4.BackColorChanged, AddressOf Me.panFarbe4_BackColorChanged
        AddHandler Me.panFarbe4.Click, AddressOf Me.panFarbe4_Click
        AddHandler Me.panFarbe5.BackColorChanged, AddressOf Me.panFarbe5_BackColorChanged
        AddHandler Me.panFarbe5.Click, AddressOf Me.panFarbe5_Click
        AddHandler Me.tbPfadStuecklistenexport.TextChanged, AddressOf Me.tbPfadStuecklistenexport_TextChanged
        AddHandler Me.tbPfadProjektdateien.TextChanged, AddressOf Me.tbPfadProjektdateien_TextChanged
        AddHandler Me.tbPfadDB.TextChanged, AddressOf Me.tbPfadDB_TextChanged
        AddHandler Me.labArtdesFiltersWR.Click, AddressOf Me.labArtdesFiltersWR_Click
        AddHandler Me.labArtdesFiltersPV.Click, AddressOf Me.labArtdesFiltersPV_Click
        AddHandler Me.cbKundenArtikelnummern.CheckedChanged, AddressOf Me.cbKundenArtikelnummern_CheckedChanged
    End Sub

    ''' <summary>
    ''' Zeigt das gewählte Standard-PV-Modul an und merkt es sich.
    ''' </summary>
    Private Sub writeValuesPVModulAufGUI(ByVal p_PVModul As Galnelio.Artikel.PVModul)
        m_gewaehltesPVModul = p_PVModul
        If p_PVModul Is Nothing Then
            labAktuellesPVM.Text = String.Empty
        Else
            labAktuellesPVM.Text = p_PVModul.ToString()
        End If
    End Sub

    Private Sub setAktuellesPVModul(ByVal p_PVModul As Galnelio.Artikel.PVModul)
        writeValuesPVModulAufGUI(p_PVModul)
    End Sub

    ''' <summary>
    ''' Füllt die Auswahl des Materialverbunds, bevor writeValuesStueklisteSettings sie vorauswählt.
    ''' </summary>
    Private Sub initComboboxenStueckliste()
        fillComboboxAndSelectKey(Me.cobMaterialMaterialverbund, String.Empty)
    End Sub

    ''' <summary>
    ''' Das in der Auswahl gewählte Einheitensystem.
    ''' </summary>
    Private ReadOnly Property einheitensystem As Galnelio.Typ.Einheitensystem
        Get
            Return CType(comboEinheitensysteme.SelectedItem, Galnelio.Typ.Einheitensystem)
        End Get
    End Property

    ''' <summary>
    ''' Der Kunde mit eigenen Artikelnummern, wenn angehakt; sonst ein leerer (keine eigenen Artikelnummern).
    ''' </summary>
    Private ReadOnly Property LetzterKunde As Welvotia.Typ.FremdKunde
        Get
            If cbKundenArtikelnummern.Checked Then
                For Each kunde As Welvotia.Typ.FremdKunde In ModDatenbankGarleRen.getDatabaseKundenMitEigenenArtikelNummernWelvotia()
                    If kunde.NameKunde = CStr(comboKundenArtikelnummern.SelectedItem) Then
                        Return kunde
                    End If
                Next
            End If
            Return New Welvotia.Typ.FremdKunde("", "", "")
        End Get
    End Property

    ''' <summary>
    ''' Ein in Metern angezeigter Wert in Millimetern; ein leeres Feld gilt als 0.
    ''' </summary>
    Private Function MeterInMillimeter(ByVal p_Text As String) As Decimal
        If String.IsNullOrEmpty(p_Text) Then
            Return 0D
        End If
        Return CDec(p_Text) * 1000D
    End Function

End Class
