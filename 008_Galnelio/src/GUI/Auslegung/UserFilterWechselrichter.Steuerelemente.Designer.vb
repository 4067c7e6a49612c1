Namespace GUI.Auslegung
Partial Class UserFilterWechselrichter

    ' Die Steuerelemente, die die Teile des Filters (UserFilterWechselrichter.2 bis .12, GUI/UserFilterWechselrichter)
    ' ansprechen und die kein Designer-Teil hält.

    Friend WithEvents ComboAkkuVerbindung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents UserFilterWechselrichter_MMPTYP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents UserFilterWechselrichter_MaxAbweichungVomMPCheckBox As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents UserFilterWechselrichter_MaxAbweichungVomMPTextBox As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents UserFilterWechselrichter_ModulOptimum As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents UserFilterWechselrichter_NurAusgewählteWR As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents UserFilterWechselrichter_PreisProWattBooleanSwitch As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents UserFilterWechselrichter_PreisProWattTextBox As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents UserFilterWechselrichter_PreisUnterschieddBooleanSwitch As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents UserFilterWechselrichter_PreisUnterschieddTextBox As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents UserFilterWechselrichter_StringOptimum As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents btn_InvertListView As Galnelio.Controls.ButtonLanguage
    Friend WithEvents cbACLeistung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbACMax As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbACMin As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbAbsoluteMaxlimitie As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbAuslegungVerwendeSolarEdge As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbBevoRzugeSpeicherWR As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbLaenderfreigabe As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbMpptMin As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbUeberdimensionierung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbWRMitAkku As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbWandlung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cblaender As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbnachLeistungFiltern As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbxAnzahlMPPT As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbxMPPTracker As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbxNEA As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbxSollWR As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents chkAkkukompatibel As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ckbxNurAusgewaehlte As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ckbxmitTransformator As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ckbxohneTransformator As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cobBatterie As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobDatenbank As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobDreiphasen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobEinspeiseRegelung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobLognetzklasse As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobNSR As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobSolarEdgeOptimierer As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobSpeicher As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cobWallbox As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents labAktuellerFilter As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAkkuVerbindung As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblAngebotskWpSIST As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblDimensionierungsfaktor As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblDimensionierungsfaktorHinweis As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblFilterAnpassen As Galnelio.Controls.LabelLanguage
    Friend WithEvents lblHinweisSpeicher As Galnelio.Controls.LabelLanguage
    Friend WithEvents lstCosPhietLokal As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents m_AnzahlMPPT As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents m_AnzahlMPPTAktiv As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents m_Demomodus As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents m_Kaskadierung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents m_KaskadierungAktiv As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents m_MehrereMPP As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents m_MehrereMPPAktiv As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents m_Norm As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents m_NormAktiv As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents m_cboHerstellerAkku As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents nudEinfuehrung As Galnelio.Controls.NumericUpDown
    Friend WithEvents panDCOptimizer As Galnelio.Controls.Panel
    Friend WithEvents panDatenbank As Galnelio.Controls.Panel
    Friend WithEvents panFilterButtons As Galnelio.Controls.Panel
    Friend WithEvents panFilterWaehlen As Galnelio.Controls.Panel
    Friend WithEvents panFilterZeilen As Galnelio.Controls.Panel
    Friend WithEvents panHerstellerWr As Galnelio.Controls.Panel
    Friend WithEvents panIndoorOutdoor As Galnelio.Controls.Panel
    Friend WithEvents panListe As Galnelio.Controls.Panel
    Friend WithEvents panTechnologie As Galnelio.Controls.Panel
    Friend WithEvents panWrMitAkku As Galnelio.Controls.Panel
    Friend WithEvents pnFilterWaehlen As Galnelio.Controls.Panel
    Friend WithEvents pnlAuslegungsgrenzenBearbeiten As Galnelio.Controls.Panel
    Friend WithEvents pnlAuswahl As Galnelio.Controls.Panel
    Friend WithEvents pnlBearbeitenKnoepfe As Galnelio.Controls.Panel
    Friend WithEvents pnlDimensionierungsfaktor As Galnelio.Controls.Panel
    Friend WithEvents pnlFilter As Galnelio.Controls.Panel
    Friend WithEvents pnlFilterListe As Galnelio.Controls.Panel
    Friend WithEvents pnlFilterParameter As Galnelio.Controls.Panel
    Friend WithEvents pnlGrenzenBearbeiten As Galnelio.Controls.Panel
    Friend WithEvents pnlHersteller As Galnelio.Controls.Panel
    Friend WithEvents pnlKonzept As Galnelio.Controls.Panel
    Friend WithEvents pnlLeistung As Galnelio.Controls.Panel
    Friend WithEvents pnlSonstige As Galnelio.Controls.Panel
    Friend WithEvents pnlSpeziell As Galnelio.Controls.Panel
    Friend WithEvents pnlWechselrichterAuswahl As Galnelio.Controls.Panel
    Friend WithEvents rbTransformatortypUndefiniert As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents tbUeberdimensionierung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAClVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAbsoluteMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtLeistungMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtLeistungMin As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMPPTMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMPPTMin As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPreisMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPreisMin As Galnelio.Controls.TextBoxDescValueUnitLanguage

    ''' <summary>
    ''' Legt alle Steuerelemente des Filters an (die der Designer-Teile und die oben) und ordnet sie schlicht
    ''' in Spalten untereinander an.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SuspendLayout()

        Me.comboDCFreischalter = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboDCFreischalter.Name = "comboDCFreischalter"
        Me.labDCNennLeistung = New Galnelio.Controls.LabelLanguage()
        Me.labDCNennLeistung.Name = "labDCNennLeistung"
        Me.tbDCNennLeistungVon = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbDCNennLeistungVon.Name = "tbDCNennLeistungVon"
        Me.tbDCNennLeistungBis = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbDCNennLeistungBis.Name = "tbDCNennLeistungBis"
        Me.labACNennLeistung = New Galnelio.Controls.LabelLanguage()
        Me.labACNennLeistung.Name = "labACNennLeistung"
        Me.tbACNennLeistungVon = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbACNennLeistungVon.Name = "tbACNennLeistungVon"
        Me.tbACNennLeistungBis = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbACNennLeistungBis.Name = "tbACNennLeistungBis"
        Me.cbACNennLeistung = New System.Windows.Forms.CheckBox()
        Me.cbACNennLeistung.Name = "cbACNennLeistung"
        Me.labDCFreischalter = New Galnelio.Controls.LabelLanguage()
        Me.labDCFreischalter.Name = "labDCFreischalter"
        Me.cbDCFreischalter = New System.Windows.Forms.CheckBox()
        Me.cbDCFreischalter.Name = "cbDCFreischalter"
        Me.cbDCNennLeistung = New System.Windows.Forms.CheckBox()
        Me.cbDCNennLeistung.Name = "cbDCNennLeistung"
        Me.buFilterSpeichern = New Galnelio.Controls.ButtonLanguage()
        Me.buFilterSpeichern.Name = "buFilterSpeichern"
        Me.buFilterAnwenden = New Galnelio.Controls.ButtonLanguage()
        Me.buFilterAnwenden.Name = "buFilterAnwenden"
        Me.lvListe = New Galnelio.Controls.ListView()
        Me.lvListe.Name = "lvListe"
        Me.buFilterReset = New Galnelio.Controls.ButtonLanguage()
        Me.buFilterReset.Name = "buFilterReset"
        Me.comboIndoorOutdoor = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboIndoorOutdoor.Name = "comboIndoorOutdoor"
        Me.labIndoorOutdoor = New Galnelio.Controls.LabelLanguage()
        Me.labIndoorOutdoor.Name = "labIndoorOutdoor"
        Me.cbIndoorOutdoor = New System.Windows.Forms.CheckBox()
        Me.cbIndoorOutdoor.Name = "cbIndoorOutdoor"
        Me.comboTechnologie = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboTechnologie.Name = "comboTechnologie"
        Me.labTechnologie = New Galnelio.Controls.LabelLanguage()
        Me.labTechnologie.Name = "labTechnologie"
        Me.cbTechnologie = New System.Windows.Forms.CheckBox()
        Me.cbTechnologie.Name = "cbTechnologie"
        Me.comboAkkukompatibel = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboAkkukompatibel.Name = "comboAkkukompatibel"
        Me.labAkkukompatibel = New Galnelio.Controls.LabelLanguage()
        Me.labAkkukompatibel.Name = "labAkkukompatibel"
        Me.cbAkkukompatibel = New System.Windows.Forms.CheckBox()
        Me.cbAkkukompatibel.Name = "cbAkkukompatibel"
        Me.comboDCOptimizer = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboDCOptimizer.Name = "comboDCOptimizer"
        Me.labDCOptimizer = New Galnelio.Controls.LabelLanguage()
        Me.labDCOptimizer.Name = "labDCOptimizer"
        Me.comboWrMitAkku = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboWrMitAkku.Name = "comboWrMitAkku"
        Me.labWrMitAkku = New Galnelio.Controls.LabelLanguage()
        Me.labWrMitAkku.Name = "labWrMitAkku"
        Me.comboDatenbank = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboDatenbank.Name = "comboDatenbank"
        Me.labDatenbank = New Galnelio.Controls.LabelLanguage()
        Me.labDatenbank.Name = "labDatenbank"
        Me.cbHerstellerWr = New System.Windows.Forms.CheckBox()
        Me.cbHerstellerWr.Name = "cbHerstellerWr"
        Me.SplitContainer_UserFilterWR = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer_UserFilterWR.Name = "SplitContainer_UserFilterWR"
        Me.panFilter = New System.Windows.Forms.Panel()
        Me.panFilter.Name = "panFilter"
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel1.Name = "Panel1"
        Me.buAuswahlAlle = New Galnelio.Controls.ButtonLanguage()
        Me.buAuswahlAlle.Name = "buAuswahlAlle"
        Me.buAuswahlKeine = New Galnelio.Controls.ButtonLanguage()
        Me.buAuswahlKeine.Name = "buAuswahlKeine"
        Me.labAnzahlWechselrichterFuerAuslegung = New Galnelio.Controls.Label()
        Me.labAnzahlWechselrichterFuerAuslegung.Name = "labAnzahlWechselrichterFuerAuslegung"
        Me.buAuslegungStarten = New Galnelio.Controls.ButtonLanguage()
        Me.buAuslegungStarten.Name = "buAuslegungStarten"
        Me.buAuslegungStarten.Text = "<Start>"
        Me.buAuslegungsgrenzenBearbeiten = New Galnelio.Controls.ButtonLanguage()
        Me.buAuslegungsgrenzenBearbeiten.Name = "buAuslegungsgrenzenBearbeiten"
        Me.lvHersteller = New Galnelio.Controls.ListView()
        Me.lvHersteller.Name = "lvHersteller"
        Me.panWRHersteller = New System.Windows.Forms.Panel()
        Me.panWRHersteller.Name = "panWRHersteller"
        Me.panAkkukompatibel = New System.Windows.Forms.Panel()
        Me.panAkkukompatibel.Name = "panAkkukompatibel"
        Me.panWRTechnologie = New System.Windows.Forms.Panel()
        Me.panWRTechnologie.Name = "panWRTechnologie"
        Me.panMontageort = New System.Windows.Forms.Panel()
        Me.panMontageort.Name = "panMontageort"
        Me.panACNennleistung = New System.Windows.Forms.Panel()
        Me.panACNennleistung.Name = "panACNennleistung"
        Me.panDCNennleistung = New System.Windows.Forms.Panel()
        Me.panDCNennleistung.Name = "panDCNennleistung"
        Me.panDCFreischalter = New System.Windows.Forms.Panel()
        Me.panDCFreischalter.Name = "panDCFreischalter"
        Me.panDatenbankstand = New System.Windows.Forms.Panel()
        Me.panDatenbankstand.Name = "panDatenbankstand"
        Me.comboFilterWaehlen = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboFilterWaehlen.Name = "comboFilterWaehlen"
        Me.pan_Buttons = New System.Windows.Forms.Panel()
        Me.pan_Buttons.Name = "pan_Buttons"
        Me.buFilterLoeschen = New Galnelio.Controls.ButtonLanguage()
        Me.buFilterLoeschen.Name = "buFilterLoeschen"
        Me.tt_Auslegungsgrenzen = New System.Windows.Forms.ToolTip(Me.components)
        Me.panAktuell = New System.Windows.Forms.Panel()
        Me.panAktuell.Name = "panAktuell"
        Me.cbAktuell = New System.Windows.Forms.CheckBox()
        Me.cbAktuell.Name = "cbAktuell"
        Me.labAktuell = New Galnelio.Controls.LabelLanguage()
        Me.labAktuell.Name = "labAktuell"
        Me.comboAktuell = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboAktuell.Name = "comboAktuell"
        Me.panACPhasenAnzahl = New System.Windows.Forms.Panel()
        Me.panACPhasenAnzahl.Name = "panACPhasenAnzahl"
        Me.cbAnzahlACPhasen = New System.Windows.Forms.CheckBox()
        Me.cbAnzahlACPhasen.Name = "cbAnzahlACPhasen"
        Me.labAnzahlACPhasen = New Galnelio.Controls.LabelLanguage()
        Me.labAnzahlACPhasen.Name = "labAnzahlACPhasen"
        Me.comboAnzahlACPhasen = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboAnzahlACPhasen.Name = "comboAnzahlACPhasen"
        Me.panFilterManuell = New System.Windows.Forms.Panel()
        Me.panFilterManuell.Name = "panFilterManuell"
        Me.cbVorhandenenFilterVerwenden = New System.Windows.Forms.CheckBox()
        Me.cbVorhandenenFilterVerwenden.Name = "cbVorhandenenFilterVerwenden"
        Me.labArtdesFilters = New Galnelio.Controls.LabelLanguage()
        Me.labArtdesFilters.Name = "labArtdesFilters"
        Me.tt_GewaehlteHersteller = New System.Windows.Forms.ToolTip(Me.components)
        Me.cm_hersteller = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cm_hersteller.Name = "cm_hersteller"
        Me.AlleAuswaehlenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AlleAuswaehlenToolStripMenuItem.Name = "AlleAuswaehlenToolStripMenuItem"
        Me.KeinenAuswaehlenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeinenAuswaehlenToolStripMenuItem.Name = "KeinenAuswaehlenToolStripMenuItem"
        Me.AuswahlUmkehrenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AuswahlUmkehrenToolStripMenuItem.Name = "AuswahlUmkehrenToolStripMenuItem"
        Me.panRueckstromschutz = New System.Windows.Forms.Panel()
        Me.panRueckstromschutz.Name = "panRueckstromschutz"
        Me.cbRueckstromsicherung = New System.Windows.Forms.CheckBox()
        Me.cbRueckstromsicherung.Name = "cbRueckstromsicherung"
        Me.labRueckstromsicherung = New Galnelio.Controls.LabelLanguage()
        Me.labRueckstromsicherung.Name = "labRueckstromsicherung"
        Me.tbCosPhi = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbCosPhi.Name = "tbCosPhi"
        Me.panCosPhi = New System.Windows.Forms.Panel()
        Me.panCosPhi.Name = "panCosPhi"
        Me.cbCosPhi = New System.Windows.Forms.CheckBox()
        Me.cbCosPhi.Name = "cbCosPhi"
        Me.labCosPhi = New Galnelio.Controls.LabelLanguage()
        Me.labCosPhi.Name = "labCosPhi"
        Me.panEinspeiseregelung = New System.Windows.Forms.Panel()
        Me.panEinspeiseregelung.Name = "panEinspeiseregelung"
        Me.cbEinspeiseregelung = New System.Windows.Forms.CheckBox()
        Me.cbEinspeiseregelung.Name = "cbEinspeiseregelung"
        Me.labEinspeiseregelung = New Galnelio.Controls.LabelLanguage()
        Me.labEinspeiseregelung.Name = "labEinspeiseregelung"
        Me.comboEinspeiseregelung = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboEinspeiseregelung.Name = "comboEinspeiseregelung"
        Me.buQuickTipCosPhi = New Galnelio.Controls.ButtonLanguage()
        Me.buQuickTipCosPhi.Name = "buQuickTipCosPhi"
        Me.btn_FilterAnpassen = New Galnelio.Controls.ButtonLanguage()
        Me.btn_FilterAnpassen.Name = "btn_FilterAnpassen"
        Me.panZenlalioWechselrichter = New System.Windows.Forms.Panel()
        Me.panZenlalioWechselrichter.Name = "panZenlalioWechselrichter"
        Me.cbNurZenlalioWechselrichter = New System.Windows.Forms.CheckBox()
        Me.cbNurZenlalioWechselrichter.Name = "cbNurZenlalioWechselrichter"
        Me.labNurZenlalioWechselrichter = New Galnelio.Controls.LabelLanguage()
        Me.labNurZenlalioWechselrichter.Name = "labNurZenlalioWechselrichter"
        Me.SplitContainerUserfilterWechselrichterListeBearbeitung = New System.Windows.Forms.SplitContainer()
        Me.SplitContainerUserfilterWechselrichterListeBearbeitung.Name = "SplitContainerUserfilterWechselrichterListeBearbeitung"
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ComboAkkuVerbindung = New Galnelio.Controls.ComboBoxLanguage()
        Me.ComboAkkuVerbindung.Name = "ComboAkkuVerbindung"
        Me.UserFilterWechselrichter_MMPTYP = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.UserFilterWechselrichter_MMPTYP.Name = "UserFilterWechselrichter_MMPTYP"
        Me.UserFilterWechselrichter_MaxAbweichungVomMPCheckBox = New Galnelio.Controls.CheckBoxLanguage()
        Me.UserFilterWechselrichter_MaxAbweichungVomMPCheckBox.Name = "UserFilterWechselrichter_MaxAbweichungVomMPCheckBox"
        Me.UserFilterWechselrichter_MaxAbweichungVomMPTextBox = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.UserFilterWechselrichter_MaxAbweichungVomMPTextBox.Name = "UserFilterWechselrichter_MaxAbweichungVomMPTextBox"
        Me.UserFilterWechselrichter_ModulOptimum = New Galnelio.Controls.CheckBoxLanguage()
        Me.UserFilterWechselrichter_ModulOptimum.Name = "UserFilterWechselrichter_ModulOptimum"
        Me.UserFilterWechselrichter_NurAusgewählteWR = New Galnelio.Controls.CheckBoxLanguage()
        Me.UserFilterWechselrichter_NurAusgewählteWR.Name = "UserFilterWechselrichter_NurAusgewählteWR"
        Me.UserFilterWechselrichter_PreisProWattBooleanSwitch = New Galnelio.Controls.CheckBoxLanguage()
        Me.UserFilterWechselrichter_PreisProWattBooleanSwitch.Name = "UserFilterWechselrichter_PreisProWattBooleanSwitch"
        Me.UserFilterWechselrichter_PreisProWattTextBox = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.UserFilterWechselrichter_PreisProWattTextBox.Name = "UserFilterWechselrichter_PreisProWattTextBox"
        Me.UserFilterWechselrichter_PreisUnterschieddBooleanSwitch = New Galnelio.Controls.CheckBoxLanguage()
        Me.UserFilterWechselrichter_PreisUnterschieddBooleanSwitch.Name = "UserFilterWechselrichter_PreisUnterschieddBooleanSwitch"
        Me.UserFilterWechselrichter_PreisUnterschieddTextBox = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.UserFilterWechselrichter_PreisUnterschieddTextBox.Name = "UserFilterWechselrichter_PreisUnterschieddTextBox"
        Me.UserFilterWechselrichter_StringOptimum = New Galnelio.Controls.CheckBoxLanguage()
        Me.UserFilterWechselrichter_StringOptimum.Name = "UserFilterWechselrichter_StringOptimum"
        Me.btn_InvertListView = New Galnelio.Controls.ButtonLanguage()
        Me.btn_InvertListView.Name = "btn_InvertListView"
        Me.cbACLeistung = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbACLeistung.Name = "cbACLeistung"
        Me.cbACMax = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbACMax.Name = "cbACMax"
        Me.cbACMin = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbACMin.Name = "cbACMin"
        Me.cbAbsoluteMaxlimitie = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbAbsoluteMaxlimitie.Name = "cbAbsoluteMaxlimitie"
        Me.cbAuslegungVerwendeSolarEdge = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbAuslegungVerwendeSolarEdge.Name = "cbAuslegungVerwendeSolarEdge"
        Me.cbBevoRzugeSpeicherWR = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbBevoRzugeSpeicherWR.Name = "cbBevoRzugeSpeicherWR"
        Me.cbLaenderfreigabe = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbLaenderfreigabe.Name = "cbLaenderfreigabe"
        Me.cbMpptMin = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbMpptMin.Name = "cbMpptMin"
        Me.cbUeberdimensionierung = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbUeberdimensionierung.Name = "cbUeberdimensionierung"
        Me.cbWRMitAkku = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbWRMitAkku.Name = "cbWRMitAkku"
        Me.cbWandlung = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbWandlung.Name = "cbWandlung"
        Me.cblaender = New Galnelio.Controls.ComboBoxLanguage()
        Me.cblaender.Name = "cblaender"
        Me.cbnachLeistungFiltern = New Galnelio.Controls.CheckBoxLanguage()
        Me.cbnachLeistungFiltern.Name = "cbnachLeistungFiltern"
        Me.cbxAnzahlMPPT = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbxAnzahlMPPT.Name = "cbxAnzahlMPPT"
        Me.cbxMPPTracker = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbxMPPTracker.Name = "cbxMPPTracker"
        Me.cbxNEA = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbxNEA.Name = "cbxNEA"
        Me.cbxSollWR = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbxSollWR.Name = "cbxSollWR"
        Me.chkAkkukompatibel = New Galnelio.Controls.CheckBoxLanguage()
        Me.chkAkkukompatibel.Name = "chkAkkukompatibel"
        Me.ckbxNurAusgewaehlte = New Galnelio.Controls.CheckBoxLanguage()
        Me.ckbxNurAusgewaehlte.Name = "ckbxNurAusgewaehlte"
        Me.ckbxmitTransformator = New Galnelio.Controls.CheckBoxLanguage()
        Me.ckbxmitTransformator.Name = "ckbxmitTransformator"
        Me.ckbxohneTransformator = New Galnelio.Controls.CheckBoxLanguage()
        Me.ckbxohneTransformator.Name = "ckbxohneTransformator"
        Me.cobBatterie = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobBatterie.Name = "cobBatterie"
        Me.cobDatenbank = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobDatenbank.Name = "cobDatenbank"
        Me.cobDreiphasen = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobDreiphasen.Name = "cobDreiphasen"
        Me.cobEinspeiseRegelung = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobEinspeiseRegelung.Name = "cobEinspeiseRegelung"
        Me.cobLognetzklasse = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobLognetzklasse.Name = "cobLognetzklasse"
        Me.cobNSR = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobNSR.Name = "cobNSR"
        Me.cobSolarEdgeOptimierer = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobSolarEdgeOptimierer.Name = "cobSolarEdgeOptimierer"
        Me.cobSpeicher = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobSpeicher.Name = "cobSpeicher"
        Me.cobWallbox = New Galnelio.Controls.ComboBoxLanguage()
        Me.cobWallbox.Name = "cobWallbox"
        Me.labAktuellerFilter = New Galnelio.Controls.LabelLanguage()
        Me.labAktuellerFilter.Name = "labAktuellerFilter"
        Me.lblAkkuVerbindung = New Galnelio.Controls.LabelLanguage()
        Me.lblAkkuVerbindung.Name = "lblAkkuVerbindung"
        Me.lblAngebotskWpSIST = New Galnelio.Controls.LabelLanguage()
        Me.lblAngebotskWpSIST.Name = "lblAngebotskWpSIST"
        Me.lblDimensionierungsfaktor = New Galnelio.Controls.LabelLanguage()
        Me.lblDimensionierungsfaktor.Name = "lblDimensionierungsfaktor"
        Me.lblDimensionierungsfaktorHinweis = New Galnelio.Controls.LabelLanguage()
        Me.lblDimensionierungsfaktorHinweis.Name = "lblDimensionierungsfaktorHinweis"
        Me.lblFilterAnpassen = New Galnelio.Controls.LabelLanguage()
        Me.lblFilterAnpassen.Name = "lblFilterAnpassen"
        Me.lblHinweisSpeicher = New Galnelio.Controls.LabelLanguage()
        Me.lblHinweisSpeicher.Name = "lblHinweisSpeicher"
        Me.lstCosPhietLokal = New Galnelio.Controls.ComboBoxLanguage()
        Me.lstCosPhietLokal.Name = "lstCosPhietLokal"
        Me.m_AnzahlMPPT = New Galnelio.Controls.ComboBoxLanguage()
        Me.m_AnzahlMPPT.Name = "m_AnzahlMPPT"
        ' Anzahl der MPP-Tracker 1 bis 3 (Index = Anzahl - 1, wie Teil 7 wählt; der Wechselrichter-Editor kennt höchstens drei Tracker).
        Me.m_AnzahlMPPT.Items.AddRange(New Object() {1, 2, 3})
        Me.m_AnzahlMPPTAktiv = New Galnelio.Controls.CheckBoxLanguage()
        Me.m_AnzahlMPPTAktiv.Name = "m_AnzahlMPPTAktiv"
        Me.m_Demomodus = New Galnelio.Controls.ComboBoxLanguage()
        Me.m_Demomodus.Name = "m_Demomodus"
        Me.m_Kaskadierung = New Galnelio.Controls.ComboBoxLanguage()
        Me.m_Kaskadierung.Name = "m_Kaskadierung"
        Me.m_KaskadierungAktiv = New Galnelio.Controls.CheckBoxLanguage()
        Me.m_KaskadierungAktiv.Name = "m_KaskadierungAktiv"
        Me.m_MehrereMPP = New Galnelio.Controls.ComboBoxLanguage()
        Me.m_MehrereMPP.Name = "m_MehrereMPP"
        Me.m_MehrereMPPAktiv = New Galnelio.Controls.CheckBoxLanguage()
        Me.m_MehrereMPPAktiv.Name = "m_MehrereMPPAktiv"
        Me.m_Norm = New Galnelio.Controls.ComboBoxLanguage()
        Me.m_Norm.Name = "m_Norm"
        Me.m_NormAktiv = New Galnelio.Controls.CheckBoxLanguage()
        Me.m_NormAktiv.Name = "m_NormAktiv"
        Me.m_cboHerstellerAkku = New Galnelio.Controls.ComboBoxLanguage()
        Me.m_cboHerstellerAkku.Name = "m_cboHerstellerAkku"
        Me.nudEinfuehrung = New Galnelio.Controls.NumericUpDown()
        Me.nudEinfuehrung.Name = "nudEinfuehrung"
        Me.panDCOptimizer = New Galnelio.Controls.Panel()
        Me.panDCOptimizer.Name = "panDCOptimizer"
        Me.panDatenbank = New Galnelio.Controls.Panel()
        Me.panDatenbank.Name = "panDatenbank"
        Me.panFilterButtons = New Galnelio.Controls.Panel()
        Me.panFilterButtons.Name = "panFilterButtons"
        Me.panFilterWaehlen = New Galnelio.Controls.Panel()
        Me.panFilterWaehlen.Name = "panFilterWaehlen"
        Me.panFilterZeilen = New Galnelio.Controls.Panel()
        Me.panFilterZeilen.Name = "panFilterZeilen"
        Me.panHerstellerWr = New Galnelio.Controls.Panel()
        Me.panHerstellerWr.Name = "panHerstellerWr"
        Me.panIndoorOutdoor = New Galnelio.Controls.Panel()
        Me.panIndoorOutdoor.Name = "panIndoorOutdoor"
        Me.panListe = New Galnelio.Controls.Panel()
        Me.panListe.Name = "panListe"
        Me.panTechnologie = New Galnelio.Controls.Panel()
        Me.panTechnologie.Name = "panTechnologie"
        Me.panWrMitAkku = New Galnelio.Controls.Panel()
        Me.panWrMitAkku.Name = "panWrMitAkku"
        Me.pnFilterWaehlen = New Galnelio.Controls.Panel()
        Me.pnFilterWaehlen.Name = "pnFilterWaehlen"
        Me.pnlAuslegungsgrenzenBearbeiten = New Galnelio.Controls.Panel()
        Me.pnlAuslegungsgrenzenBearbeiten.Name = "pnlAuslegungsgrenzenBearbeiten"
        Me.pnlAuswahl = New Galnelio.Controls.Panel()
        Me.pnlAuswahl.Name = "pnlAuswahl"
        Me.pnlBearbeitenKnoepfe = New Galnelio.Controls.Panel()
        Me.pnlBearbeitenKnoepfe.Name = "pnlBearbeitenKnoepfe"
        Me.pnlDimensionierungsfaktor = New Galnelio.Controls.Panel()
        Me.pnlDimensionierungsfaktor.Name = "pnlDimensionierungsfaktor"
        Me.pnlFilter = New Galnelio.Controls.Panel()
        Me.pnlFilter.Name = "pnlFilter"
        Me.pnlFilterListe = New Galnelio.Controls.Panel()
        Me.pnlFilterListe.Name = "pnlFilterListe"
        Me.pnlFilterParameter = New Galnelio.Controls.Panel()
        Me.pnlFilterParameter.Name = "pnlFilterParameter"
        Me.pnlGrenzenBearbeiten = New Galnelio.Controls.Panel()
        Me.pnlGrenzenBearbeiten.Name = "pnlGrenzenBearbeiten"
        Me.pnlHersteller = New Galnelio.Controls.Panel()
        Me.pnlHersteller.Name = "pnlHersteller"
        Me.pnlKonzept = New Galnelio.Controls.Panel()
        Me.pnlKonzept.Name = "pnlKonzept"
        Me.pnlLeistung = New Galnelio.Controls.Panel()
        Me.pnlLeistung.Name = "pnlLeistung"
        Me.pnlSonstige = New Galnelio.Controls.Panel()
        Me.pnlSonstige.Name = "pnlSonstige"
        Me.pnlSpeziell = New Galnelio.Controls.Panel()
        Me.pnlSpeziell.Name = "pnlSpeziell"
        Me.pnlWechselrichterAuswahl = New Galnelio.Controls.Panel()
        Me.pnlWechselrichterAuswahl.Name = "pnlWechselrichterAuswahl"
        Me.rbTransformatortypUndefiniert = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rbTransformatortypUndefiniert.Name = "rbTransformatortypUndefiniert"
        Me.tbUeberdimensionierung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbUeberdimensionierung.Name = "tbUeberdimensionierung"
        Me.txtAClVon = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAClVon.Name = "txtAClVon"
        Me.txtAbsoluteMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAbsoluteMax.Name = "txtAbsoluteMax"
        Me.txtLeistungMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtLeistungMax.Name = "txtLeistungMax"
        Me.txtLeistungMin = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtLeistungMin.Name = "txtLeistungMin"
        Me.txtMPPTMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtMPPTMax.Name = "txtMPPTMax"
        Me.txtMPPTMin = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtMPPTMin.Name = "txtMPPTMin"
        Me.txtPreisMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPreisMax.Name = "txtPreisMax"
        Me.txtPreisMin = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPreisMin.Name = "txtPreisMin"

        ' Das Kontextmenü der Wechselrichterliste: alle, keinen gewählten, Auswahl umkehren.
        Me.cm_hersteller.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AlleAuswaehlenToolStripMenuItem, Me.KeinenAuswaehlenToolStripMenuItem, Me.AuswahlUmkehrenToolStripMenuItem})
        Me.lvListe.ContextMenuStrip = Me.cm_hersteller

        Dim l_Steuerelemente As System.Windows.Forms.Control() = {
            Me.comboDCFreischalter, Me.labDCNennLeistung, Me.tbDCNennLeistungVon, Me.tbDCNennLeistungBis, Me.labACNennLeistung, Me.tbACNennLeistungVon, _
            Me.tbACNennLeistungBis, Me.cbACNennLeistung, Me.labDCFreischalter, Me.cbDCFreischalter, Me.cbDCNennLeistung, Me.buFilterSpeichern, _
            Me.buFilterAnwenden, Me.lvListe, Me.buFilterReset, Me.comboIndoorOutdoor, Me.labIndoorOutdoor, Me.cbIndoorOutdoor, _
            Me.comboTechnologie, Me.labTechnologie, Me.cbTechnologie, Me.comboAkkukompatibel, Me.labAkkukompatibel, Me.cbAkkukompatibel, _
            Me.comboDCOptimizer, Me.labDCOptimizer, Me.comboWrMitAkku, Me.labWrMitAkku, Me.comboDatenbank, Me.labDatenbank, _
            Me.cbHerstellerWr, Me.SplitContainer_UserFilterWR, Me.panFilter, Me.Panel1, Me.buAuswahlAlle, Me.buAuswahlKeine, _
            Me.labAnzahlWechselrichterFuerAuslegung, Me.buAuslegungStarten, Me.buAuslegungsgrenzenBearbeiten, Me.lvHersteller, Me.panWRHersteller, Me.panAkkukompatibel, _
            Me.panWRTechnologie, Me.panMontageort, Me.panACNennleistung, Me.panDCNennleistung, Me.panDCFreischalter, Me.panDatenbankstand, _
            Me.comboFilterWaehlen, Me.pan_Buttons, Me.buFilterLoeschen, Me.panAktuell, Me.cbAktuell, Me.labAktuell, _
            Me.comboAktuell, Me.panACPhasenAnzahl, Me.cbAnzahlACPhasen, Me.labAnzahlACPhasen, Me.comboAnzahlACPhasen, Me.panFilterManuell, _
            Me.cbVorhandenenFilterVerwenden, Me.labArtdesFilters, Me.panRueckstromschutz, Me.cbRueckstromsicherung, Me.labRueckstromsicherung, Me.tbCosPhi, _
            Me.panCosPhi, Me.cbCosPhi, Me.labCosPhi, Me.panEinspeiseregelung, Me.cbEinspeiseregelung, Me.labEinspeiseregelung, _
            Me.comboEinspeiseregelung, Me.buQuickTipCosPhi, Me.btn_FilterAnpassen, Me.panZenlalioWechselrichter, Me.cbNurZenlalioWechselrichter, Me.labNurZenlalioWechselrichter, _
            Me.SplitContainerUserfilterWechselrichterListeBearbeitung, Me.ComboAkkuVerbindung, Me.UserFilterWechselrichter_MMPTYP, Me.UserFilterWechselrichter_MaxAbweichungVomMPCheckBox, Me.UserFilterWechselrichter_MaxAbweichungVomMPTextBox, Me.UserFilterWechselrichter_ModulOptimum, _
            Me.UserFilterWechselrichter_NurAusgewählteWR, Me.UserFilterWechselrichter_PreisProWattBooleanSwitch, Me.UserFilterWechselrichter_PreisProWattTextBox, Me.UserFilterWechselrichter_PreisUnterschieddBooleanSwitch, Me.UserFilterWechselrichter_PreisUnterschieddTextBox, Me.UserFilterWechselrichter_StringOptimum, _
            Me.btn_InvertListView, Me.cbACLeistung, Me.cbACMax, Me.cbACMin, Me.cbAbsoluteMaxlimitie, Me.cbAuslegungVerwendeSolarEdge, _
            Me.cbBevoRzugeSpeicherWR, Me.cbLaenderfreigabe, Me.cbMpptMin, Me.cbUeberdimensionierung, Me.cbWRMitAkku, Me.cbWandlung, _
            Me.cblaender, Me.cbnachLeistungFiltern, Me.cbxAnzahlMPPT, Me.cbxMPPTracker, Me.cbxNEA, Me.cbxSollWR, _
            Me.chkAkkukompatibel, Me.ckbxNurAusgewaehlte, Me.ckbxmitTransformator, Me.ckbxohneTransformator, Me.cobBatterie, Me.cobDatenbank, _
            Me.cobDreiphasen, Me.cobEinspeiseRegelung, Me.cobLognetzklasse, Me.cobNSR, Me.cobSolarEdgeOptimierer, Me.cobSpeicher, _
            Me.cobWallbox, Me.labAktuellerFilter, Me.lblAkkuVerbindung, Me.lblAngebotskWpSIST, Me.lblDimensionierungsfaktor, Me.lblDimensionierungsfaktorHinweis, _
            Me.lblFilterAnpassen, Me.lblHinweisSpeicher, Me.lstCosPhietLokal, Me.m_AnzahlMPPT, Me.m_AnzahlMPPTAktiv, Me.m_Demomodus, _
            Me.m_Kaskadierung, Me.m_KaskadierungAktiv, Me.m_MehrereMPP, Me.m_MehrereMPPAktiv, Me.m_Norm, Me.m_NormAktiv, _
            Me.m_cboHerstellerAkku, Me.nudEinfuehrung, Me.panDCOptimizer, Me.panDatenbank, Me.panFilterButtons, Me.panFilterWaehlen, _
            Me.panFilterZeilen, Me.panHerstellerWr, Me.panIndoorOutdoor, Me.panListe, Me.panTechnologie, Me.panWrMitAkku, _
            Me.pnFilterWaehlen, Me.pnlAuslegungsgrenzenBearbeiten, Me.pnlAuswahl, Me.pnlBearbeitenKnoepfe, Me.pnlDimensionierungsfaktor, Me.pnlFilter, _
            Me.pnlFilterListe, Me.pnlFilterParameter, Me.pnlGrenzenBearbeiten, Me.pnlHersteller, Me.pnlKonzept, Me.pnlLeistung, _
            Me.pnlSonstige, Me.pnlSpeziell, Me.pnlWechselrichterAuswahl, Me.rbTransformatortypUndefiniert, Me.tbUeberdimensionierung, Me.txtAClVon, _
            Me.txtAbsoluteMax, Me.txtLeistungMax, Me.txtLeistungMin, Me.txtMPPTMax, Me.txtMPPTMin, Me.txtPreisMax, _
            Me.txtPreisMin}
        Dim l_Index As Integer = 0
        For Each l_Steuerelement As System.Windows.Forms.Control In l_Steuerelemente
            l_Steuerelement.Location = New System.Drawing.Point(10 + (l_Index Mod 4) * 260, 10 + (l_Index \ 4) * 30)
            l_Steuerelement.Size = New System.Drawing.Size(250, 26)
            Me.Controls.Add(l_Steuerelement)
            l_Index += 1
        Next

        ' Die Ereignisse, deren Behandlung die Teile unter dem Namen Steuerelement_Ereignis schreiben.
        AddHandler Me.tbDCNennLeistungBis.LostFocus, AddressOf Me.tbDCNennLeistungBis_LostFocus
        AddHandler Me.tbACNennLeistungBis.LostFocus, AddressOf Me.tbACNennLeistungBis_LostFocus
        AddHandler Me.tbACNennLeistungVon.LostFocus, AddressOf Me.tbACNennLeistungVon_LostFocus
        AddHandler Me.buFilterLoeschen.Click, AddressOf Me.buFilterLoeschen_Click
        AddHandler Me.comboFilterWaehlen.SelectedIndexChanged, AddressOf Me.comboFilterWaehlen_SelectedIndexChanged
        AddHandler Me.labArtdesFilters.Click, AddressOf Me.labArtdesFilters_Click
        AddHandler Me.cbVorhandenenFilterVerwenden.EnabledChanged, AddressOf Me.cbVorhandenenFilterVerwenden_EnabledChanged
        AddHandler Me.lvHersteller.ItemChecked, AddressOf Me.lvHersteller_ItemChecked
        AddHandler Me.buAuswahlAlle.Click, AddressOf Me.buAuswahlAlle_Click
        AddHandler Me.buAuswahlKeine.Click, AddressOf Me.buAuswahlKeine_Click
        AddHandler Me.comboFilterWaehlen.EnabledChanged, AddressOf Me.comboFilterWaehlen_EnabledChanged
        AddHandler Me.comboFilterWaehlen.KeyUp, AddressOf Me.comboFilterWaehlen_KeyUp
        AddHandler Me.AlleAuswaehlenToolStripMenuItem.Click, AddressOf Me.AlleAuswaehlenToolStripMenuItem_Click
        AddHandler Me.KeinenAuswaehlenToolStripMenuItem.Click, AddressOf Me.KeinenAuswaehlenToolStripMenuItem_Click
        AddHandler Me.AuswahlUmkehrenToolStripMenuItem.Click, AddressOf Me.AuswahlUmkehrenToolStripMenuItem_Click
        AddHandler Me.lvListe.KeyDown, AddressOf Me.lvListe_KeyDown
        AddHandler Me.btn_FilterAnpassen.Click, AddressOf Me.btn_FilterAnpassen_Click
        AddHandler Me.comboTechnologie.SelectedIndexChanged, AddressOf Me.comboTechnologie_SelectedIndexChanged
        AddHandler Me.buQuickTipCosPhi.Click, AddressOf Me.buQuickTipCosPhi_Click
        AddHandler Me.cbACNennLeistung.CheckedChanged, AddressOf Me.cbACNennLeistung_CheckedChanged
        AddHandler Me.cbDCNennLeistung.CheckedChanged, AddressOf Me.cbDCNennLeistung_CheckedChanged
        AddHandler Me.cbDCFreischalter.CheckedChanged, AddressOf Me.cbDCFreischalter_CheckedChanged
        AddHandler Me.cbIndoorOutdoor.CheckedChanged, AddressOf Me.cbIndoorOutdoor_CheckedChanged
        AddHandler Me.cbAnzahlACPhasen.CheckedChanged, AddressOf Me.cbAnzahlACPhasen_CheckedChanged
        AddHandler Me.cbAkkukompatibel.CheckedChanged, AddressOf Me.cbAkkukompatibel_CheckedChanged
        AddHandler Me.cbTechnologie.CheckedChanged, AddressOf Me.cbTechnologie_CheckedChanged
        AddHandler Me.cbAktuell.CheckedChanged, AddressOf Me.cbAktuell_CheckedChanged
        AddHandler Me.cbCosPhi.CheckedChanged, AddressOf Me.cbCosPhi_CheckedChanged
        AddHandler Me.labACNennLeistung.Click, AddressOf Me.labACNennLeistung_Click
        AddHandler Me.labDCNennLeistung.Click, AddressOf Me.labDCNennLeistung_Click
        AddHandler Me.labDCFreischalter.Click, AddressOf Me.labDCFreischalter_Click
        AddHandler Me.labAnzahlACPhasen.Click, AddressOf Me.labAnzahlACPhasen_Click
        AddHandler Me.buAuslegungStarten.Click, AddressOf Me.buAuslegungStarten_Click
        AddHandler Me.buFilterSpeichern.Click, AddressOf Me.buFilterSpeichern_Click
        AddHandler Me.buFilterAnwenden.Click, AddressOf Me.buFilterAnwenden_Click
        AddHandler Me.buFilterReset.Click, AddressOf Me.buFilterReset_Click
        AddHandler Me.labIndoorOutdoor.Click, AddressOf Me.labIndoorOutdoor_Click
        AddHandler Me.labTechnologie.Click, AddressOf Me.labTechnologie_Click
        AddHandler Me.labAkkukompatibel.Click, AddressOf Me.labAkkukompatibel_Click
        AddHandler Me.labAktuell.Click, AddressOf Me.labAktuell_Click
        AddHandler Me.labCosPhi.Click, AddressOf Me.labCosPhi_Click
        AddHandler Me.cbHerstellerWr.CheckedChanged, AddressOf Me.cbHerstellerWr_CheckedChanged
        AddHandler Me.lvHersteller.EnabledChanged, AddressOf Me.lvHersteller_EnabledChanged
        AddHandler Me.tbDCNennLeistungVon.LostFocus, AddressOf Me.tbDCNennLeistungVon_LostFocus
        AddHandler Me.buAuslegungsgrenzenBearbeiten.Click, AddressOf Me.buAuslegungsgrenzenBearbeiten_Click
        AddHandler Me.labRueckstromsicherung.Click, AddressOf Me.labRueckstromsicherung_Click
        AddHandler Me.labNurZenlalioWechselrichter.Click, AddressOf Me.labNurZenlalioWechselrichter_Click
        AddHandler Me.lvListe.ItemChecked, AddressOf Me.lvListe_ItemChecked
        AddHandler Me.cbEinspeiseregelung.CheckedChanged, AddressOf Me.cbEinspeiseregelung_CheckedChanged
        AddHandler Me.labEinspeiseregelung.Click, AddressOf Me.labEinspeiseregelung_Click
        AddHandler Me.comboEinspeiseregelung.SelectedIndexChanged, AddressOf Me.comboEinspeiseregelung_SelectedIndexChanged

        Me.AutoScroll = True
        Me.Name = "UserFilterWechselrichter"
        Me.Size = New System.Drawing.Size(1060, 700)
        Me.ResumeLayout(False)
    End Sub

End Class
End Namespace
