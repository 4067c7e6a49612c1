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
        Me.SplitContainerUserfilterWechselrichterListeBearbeitung = New System.Windows.Forms.SplitContainer()
        Me.SplitContainerUserfilterWechselrichterListeBearbeitung.Name = "SplitContainerUserfilterWechselrichterListeBearbeitung"
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"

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
        Me.buAuswahlAlle = New Galnelio.Controls.ButtonLanguage()
        Me.buAuswahlAlle.Name = "buAuswahlAlle"
        Me.buAuswahlKeine = New Galnelio.Controls.ButtonLanguage()
        Me.buAuswahlKeine.Name = "buAuswahlKeine"
        Me.labAnzahlWechselrichterFuerAuslegung = New Galnelio.Controls.Label()
        Me.labAnzahlWechselrichterFuerAuslegung.Name = "labAnzahlWechselrichterFuerAuslegung"
        Me.buAuslegungStarten = New Galnelio.Controls.ButtonLanguage()
        Me.buAuslegungStarten.Name = "buAuslegungStarten"
        Me.buAuslegungsgrenzenBearbeiten = New Galnelio.Controls.ButtonLanguage()
        Me.buAuslegungsgrenzenBearbeiten.Name = "buAuslegungsgrenzenBearbeiten"
        Me.lvHersteller = New Galnelio.Controls.ListView()
        Me.lvHersteller.Name = "lvHersteller"
        Me.comboFilterWaehlen = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboFilterWaehlen.Name = "comboFilterWaehlen"
        Me.buFilterLoeschen = New Galnelio.Controls.ButtonLanguage()
        Me.buFilterLoeschen.Name = "buFilterLoeschen"
        Me.comboAktuell = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboAktuell.Name = "comboAktuell"
        Me.comboAnzahlACPhasen = New Galnelio.Controls.ComboBoxLanguage()
        Me.comboAnzahlACPhasen.Name = "comboAnzahlACPhasen"
        Me.cbVorhandenenFilterVerwenden = New CheckBox()
        Me.cbVorhandenenFilterVerwenden.Name = "cbVorhandenenFilterVerwenden"
        Me.cbRueckstromsicherung = New CheckBox()
        Me.cbRueckstromsicherung.Name = "cbRueckstromsicherung"
        Me.tbCosPhi = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbCosPhi.Name = "tbCosPhi"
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

        Dim l_Steuerelemente As System.Windows.Forms.Control() = {
            Me.SplitContainerUserfilterWechselrichterListeBearbeitung, Me.comboDCFreischalter, Me.labDCNennLeistung, Me.tbDCNennLeistungVon, Me.tbDCNennLeistungBis, Me.labACNennLeistung, Me.tbACNennLeistungVon, _
            Me.tbACNennLeistungBis, Me.cbACNennLeistung, Me.labDCFreischalter, Me.cbDCFreischalter, Me.cbDCNennLeistung, Me.buFilterSpeichern, _
            Me.buFilterAnwenden, Me.lvListe, Me.buFilterReset, Me.comboIndoorOutdoor, Me.labIndoorOutdoor, Me.cbIndoorOutdoor, _
            Me.comboTechnologie, Me.labTechnologie, Me.cbTechnologie, Me.comboAkkukompatibel, Me.labAkkukompatibel, Me.cbAkkukompatibel, _
            Me.comboDCOptimizer, Me.labDCOptimizer, Me.comboWrMitAkku, Me.labWrMitAkku, Me.comboDatenbank, Me.labDatenbank, _
            Me.cbHerstellerWr, Me.buAuswahlAlle, Me.buAuswahlKeine, Me.labAnzahlWechselrichterFuerAuslegung, Me.buAuslegungStarten, Me.buAuslegungsgrenzenBearbeiten, _
            Me.lvHersteller, Me.comboFilterWaehlen, Me.buFilterLoeschen, Me.comboAktuell, Me.comboAnzahlACPhasen, Me.cbVorhandenenFilterVerwenden, _
            Me.cbRueckstromsicherung, Me.tbCosPhi, Me.ComboAkkuVerbindung, Me.UserFilterWechselrichter_MMPTYP, Me.UserFilterWechselrichter_MaxAbweichungVomMPCheckBox, Me.UserFilterWechselrichter_MaxAbweichungVomMPTextBox, _
            Me.UserFilterWechselrichter_ModulOptimum, Me.UserFilterWechselrichter_NurAusgewählteWR, Me.UserFilterWechselrichter_PreisProWattBooleanSwitch, Me.UserFilterWechselrichter_PreisProWattTextBox, Me.UserFilterWechselrichter_PreisUnterschieddBooleanSwitch, Me.UserFilterWechselrichter_PreisUnterschieddTextBox, _
            Me.UserFilterWechselrichter_StringOptimum, Me.btn_InvertListView, Me.cbACLeistung, Me.cbACMax, Me.cbACMin, Me.cbAbsoluteMaxlimitie, _
            Me.cbAuslegungVerwendeSolarEdge, Me.cbBevoRzugeSpeicherWR, Me.cbLaenderfreigabe, Me.cbMpptMin, Me.cbUeberdimensionierung, Me.cbWRMitAkku, _
            Me.cbWandlung, Me.cblaender, Me.cbnachLeistungFiltern, Me.cbxAnzahlMPPT, Me.cbxMPPTracker, Me.cbxNEA, _
            Me.cbxSollWR, Me.chkAkkukompatibel, Me.ckbxNurAusgewaehlte, Me.ckbxmitTransformator, Me.ckbxohneTransformator, Me.cobBatterie, _
            Me.cobDatenbank, Me.cobDreiphasen, Me.cobEinspeiseRegelung, Me.cobLognetzklasse, Me.cobNSR, Me.cobSolarEdgeOptimierer, _
            Me.cobSpeicher, Me.cobWallbox, Me.labAktuellerFilter, Me.lblAkkuVerbindung, Me.lblAngebotskWpSIST, _
            Me.lblDimensionierungsfaktor, Me.lblDimensionierungsfaktorHinweis, Me.lblFilterAnpassen, Me.lblHinweisSpeicher, Me.lstCosPhietLokal, Me.m_AnzahlMPPT, _
            Me.m_AnzahlMPPTAktiv, Me.m_Demomodus, Me.m_Kaskadierung, Me.m_KaskadierungAktiv, Me.m_MehrereMPP, Me.m_MehrereMPPAktiv, _
            Me.m_Norm, Me.m_NormAktiv, Me.m_cboHerstellerAkku, Me.nudEinfuehrung, Me.panDCOptimizer, Me.panDatenbank, _
            Me.panFilterButtons, Me.panFilterWaehlen, Me.panFilterZeilen, Me.panHerstellerWr, Me.panIndoorOutdoor, Me.panListe, _
            Me.panTechnologie, Me.panWrMitAkku, Me.pnFilterWaehlen, Me.pnlAuslegungsgrenzenBearbeiten, Me.pnlAuswahl, Me.pnlBearbeitenKnoepfe, _
            Me.pnlDimensionierungsfaktor, Me.pnlFilter, Me.pnlFilterListe, Me.pnlFilterParameter, Me.pnlGrenzenBearbeiten, Me.pnlHersteller, _
            Me.pnlKonzept, Me.pnlLeistung, Me.pnlSonstige, Me.pnlSpeziell, Me.pnlWechselrichterAuswahl, _
            Me.rbTransformatortypUndefiniert, Me.tbUeberdimensionierung, Me.txtAClVon, Me.txtAbsoluteMax, Me.txtLeistungMax, Me.txtLeistungMin, _
            Me.txtMPPTMax, Me.txtMPPTMin, Me.txtPreisMax, Me.txtPreisMin}
        Dim l_Index As Integer = 0
        For Each l_Steuerelement As System.Windows.Forms.Control In l_Steuerelemente
            l_Steuerelement.Location = New System.Drawing.Point(10 + (l_Index Mod 4) * 260, 10 + (l_Index \ 4) * 30)
            l_Steuerelement.Size = New System.Drawing.Size(250, 26)
            Me.Controls.Add(l_Steuerelement)
            l_Index += 1
        Next

        Me.AutoScroll = True
        Me.Name = "UserFilterWechselrichter"
        Me.Size = New System.Drawing.Size(1060, 700)
        Me.ResumeLayout(False)
    End Sub

End Class
End Namespace
