Partial Public Class FrmWechselrichter

    ' Die Steuerelemente, die die älteren Teile der Maske (FrmWechselrichter.3 bis .11, PVscout/FrmWechselrichter,
    ' frmWechselrichter_Pruefung_MethodenAKT) ansprechen und die kein Designer-Teil hält.

    Friend WithEvents Dc_Max_Eingang As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents Dc_Min_Eingang As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents Eta75 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage10 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage13 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage14 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage36 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage4 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage5 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage6 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage7 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage8 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnitLanguage9 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxEigenverbrauch As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxMaxDCLeistungJeEingang As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents buBearbeiten As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buBtnChkMe As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buBtnChkMelvaTo As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buBtnChkURL As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buNeu As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buSearch As Galnelio.Controls.ButtonLanguage
    Friend WithEvents cbAnzahlBelegung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbDrehbar As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbLaender As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbMPPTracker As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbNotstromAutomatik As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbNumber_Strings As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbPhasen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cbTechnologie As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cboBenutzerHersteller As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents chkTransformator As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cosPhi As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents listView_Wechselrichter_MelvaTo As Galnelio.Controls.ListView
    Friend WithEvents lvMPPTracker As Galnelio.Controls.ListView
    Friend WithEvents m_dtuxWR_Euro_Eta As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents m_dtuxWR_PR As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents panBearbeiten As Galnelio.Controls.Panel
    Friend WithEvents panExport As Galnelio.Controls.Panel
    Friend WithEvents panImport As Galnelio.Controls.Panel
    Friend WithEvents panKopieren As Galnelio.Controls.Panel
    Friend WithEvents rbEigenverbrNachtAusschalten_ja As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbSelectModeCopy As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbSelectModeMe As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbSelectModeMelvaTo As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbSelectModeSearch As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents statusAnzeige As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbEta75_2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbGrenzwertA_3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbGrenzwertB_3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbSearch As Galnelio.Controls.TextBox
    Friend WithEvents tbUs_DCmax_3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbxANSZ1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbxANSZ2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbxANSZ3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbxEta0_5 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbxEta1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbxEta10 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbxEta2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbxEta3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbxEta5 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAbmessungenBreite_mm As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAbmessungenHoehe_mm As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAbmessungenTiefe_mm As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAlle_Einspeise_Schutzeinrichtungen_nach_VDE0126_1_1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAlle_Einspeise_Schutzeinrichtungen_nach_VDE_AR_N_4105 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAnzahlMPPI As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAnzahlMpptTracker As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAusgangsspannung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtAusgangsstromMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtBemerkung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtBetriebsfuehrungZaehlung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtBezeichnung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtBindenMitDC_Seitigen_Eingriffen As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtBluetooth As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtDrehstrom As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtDritterMPPeingang As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEMCProducNorm As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEU As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEeuMaxEffizienzAc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEeuMaxEffizienzAc_3_Wert As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEigenverbrNacht As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEingangsspannungMPPmax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEingangsspannungMPPmin As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEingangsspannungMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEingangsspannungMin As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEingangsstromMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEnergiemanagement As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEta As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEuroWirkungsgrad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld01 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld02 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld03 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld04 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld05 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld06 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld07 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld08 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld09 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld10 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld11 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld12 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld13 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld14 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld15 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld16 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld17 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld18 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld19 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld20 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld21 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld22 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld23 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld24 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld25 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld26 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld27 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld28 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld29 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld30 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld31 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld32 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld33 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld34 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld35 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld36 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld37 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld38 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFeld39 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFirewireInterne As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFrequenz As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFrequenzbereichMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtFrequenzbereichMin As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtGewicht As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtGuarantyPeriod As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtHersteller As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtIMaximalAusgangsstrom As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtIMaximalAusgangsstrom_3_Wert As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtInternetserviceInternetportal As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtIPSchutzart As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtKickstart_Modus As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtLeistungsfaktor As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtML As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMaxDCSpannung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMaxWirkungsgrad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMaximaleEingangsspannung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtMinimaleEingangsspannung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtNennausgangsspannung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtNennausgangsspannung_3_Wert As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtNennspannung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtNennspannungMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtNetzfreischaltung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtNetzueberwachung_nach_VDE0126_1_1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtNetzueberwachung_nach_VDE_AR_N_4105 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPACLimit As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPCMCIA As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPacNenn As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPdcMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPdcMaximalMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPdcStart As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPnAcnachdc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPnNennleistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPnNennleistung3phasig As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPnomAC As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPso As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPstandby_Leerlaufverbrauch As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSchieflast As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI11 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI12 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI13 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI14 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI1II1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI1II2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI1II3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI1II4 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI21 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI22 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI23 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI24 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungI4 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungII1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungII2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungII3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtSpannungII4 As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtStringsProMPPTracker As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtTechnologie As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtTraftowandler As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtUACMaximal As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtUMPPmin As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtUMaxMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtUSBInterne As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtVierterMPPeingang As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtWirkungsgradCec As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtWirkungsgradEuro As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtWirkungsgradEuroStern As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtWirkungsgradMPPT As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtWirkungsgradMax As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtWirkungsgradMaxStern As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtZusammenschaltbar As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtZweiterMPPeingang As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents cmbAnzahlPhasen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cmbTechnologie As Galnelio.Controls.ComboBoxLanguage

    ''' <summary>
    ''' Legt alle Steuerelemente der Maske an (die der Designer-Teile und die oben) und ordnet sie schlicht
    ''' in Spalten untereinander an.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SuspendLayout()

        Me.lvListeOverview = New Galnelio.Controls.ListView()
        Me.lvListeOverview.Name = "lvListeOverview"
        Me.comboWRTechnologie = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.comboWRTechnologie.Name = "comboWRTechnologie"
        Me.labZellMaterial = New Galnelio.Controls.LabelLanguage()
        Me.labZellMaterial.Name = "labZellMaterial"
        Me.comboAnzahlEinspeisePhasen = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.comboAnzahlEinspeisePhasen.Name = "comboAnzahlEinspeisePhasen"
        Me.labEinspeisePhasen = New Galnelio.Controls.LabelLanguage()
        Me.labEinspeisePhasen.Name = "labEinspeisePhasen"
        Me.tb_SchutzartIP = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_SchutzartIP.Name = "tb_SchutzartIP"
        Me.tb_PeinspeisungAb = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_PeinspeisungAb.Name = "tb_PeinspeisungAb"
        Me.tb_Preis = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Preis.Name = "tb_Preis"
        Me.tb_EtaEuro = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_EtaEuro.Name = "tb_EtaEuro"
        Me.tb_AnzahlMppTracker = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_AnzahlMppTracker.Name = "tb_AnzahlMppTracker"
        Me.tb_AnzahlAnschlussklemmen0 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_AnzahlAnschlussklemmen0.Name = "tb_AnzahlAnschlussklemmen0"
        Me.comboAuswahlDCF = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.comboAuswahlDCF.Name = "comboAuswahlDCF"
        Me.labWRDCF = New Galnelio.Controls.LabelLanguage()
        Me.labWRDCF.Name = "labWRDCF"
        Me.tb_EtaMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_EtaMax.Name = "tb_EtaMax"
        Me.tb_IdcMax0 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_IdcMax0.Name = "tb_IdcMax0"
        Me.tb_PdcNenn = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_PdcNenn.Name = "tb_PdcNenn"
        Me.tb_PacNenn = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_PacNenn.Name = "tb_PacNenn"
        Me.tb_PdcMaxJeEingang0 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_PdcMaxJeEingang0.Name = "tb_PdcMaxJeEingang0"
        Me.tb_UacMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_UacMax.Name = "tb_UacMax"
        Me.tb_UacMin = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_UacMin.Name = "tb_UacMin"
        Me.tb_Pstandby = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Pstandby.Name = "tb_Pstandby"
        Me.tb_PeigenverbrauchBeiBetrieb = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_PeigenverbrauchBeiBetrieb.Name = "tb_PeigenverbrauchBeiBetrieb"
        Me.tb_PdcMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_PdcMax.Name = "tb_PdcMax"
        Me.tb_PacMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_PacMax.Name = "tb_PacMax"
        Me.tb_Beschreibung_EN = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Beschreibung_EN.Name = "tb_Beschreibung_EN"
        Me.tb_Beschreibung_DE = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Beschreibung_DE.Name = "tb_Beschreibung_DE"
        Me.tb_Hersteller = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Hersteller.Name = "tb_Hersteller"
        Me.tb_UmppMinbeiUacMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_UmppMinbeiUacMax.Name = "tb_UmppMinbeiUacMax"
        Me.tb_UmppMinbeiUacNenn = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_UmppMinbeiUacNenn.Name = "tb_UmppMinbeiUacNenn"
        Me.tb_UdcMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_UdcMax.Name = "tb_UdcMax"
        Me.tb_UmppMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_UmppMax.Name = "tb_UmppMax"
        Me.tb_ETA20 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_ETA20.Name = "tb_ETA20"
        Me.tb_ETA30 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_ETA30.Name = "tb_ETA30"
        Me.tb_ETA5 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_ETA5.Name = "tb_ETA5"
        Me.tb_ETA10 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_ETA10.Name = "tb_ETA10"
        Me.tb_Eingangsspannung1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eingangsspannung1.Name = "tb_Eingangsspannung1"
        Me.tb_ETA50 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_ETA50.Name = "tb_ETA50"
        Me.tb_ETA100 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_ETA100.Name = "tb_ETA100"
        Me.lvListeImportExport = New Galnelio.Controls.ListView()
        Me.lvListeImportExport.Name = "lvListeImportExport"
        Me.buImport = New Galnelio.Controls.ButtonLanguage()
        Me.buImport.Name = "buImport"
        Me.buExport = New Galnelio.Controls.ButtonLanguage()
        Me.buExport.Name = "buExport"
        Me.buEdit = New Galnelio.Controls.ButtonLanguage()
        Me.buEdit.Name = "buEdit"
        Me.tb_CosPhi = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_CosPhi.Name = "tb_CosPhi"
        Me.buLoeschen = New Galnelio.Controls.ButtonLanguage()
        Me.buLoeschen.Name = "buLoeschen"
        Me.buCopy = New Galnelio.Controls.ButtonLanguage()
        Me.buCopy.Name = "buCopy"
        Me.buSave = New Galnelio.Controls.ButtonLanguage()
        Me.buSave.Name = "buSave"
        Me.lvListeCopy = New Galnelio.Controls.ListView()
        Me.lvListeCopy.Name = "lvListeCopy"
        Me.buEditNichtEigeneWR = New Galnelio.Controls.ButtonLanguage()
        Me.buEditNichtEigeneWR.Name = "buEditNichtEigeneWR"
        Me.combo_maxAusgangsquerschnitt = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.combo_maxAusgangsquerschnitt.Name = "combo_maxAusgangsquerschnitt"
        Me.lab_maxAusgangsquerschnitt = New Galnelio.Controls.LabelLanguage()
        Me.lab_maxAusgangsquerschnitt.Name = "lab_maxAusgangsquerschnitt"
        Me.combo_minAusgangsquerschnitt = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.combo_minAusgangsquerschnitt.Name = "combo_minAusgangsquerschnitt"
        Me.lab_minAusgangsquerschnitt = New Galnelio.Controls.LabelLanguage()
        Me.lab_minAusgangsquerschnitt.Name = "lab_minAusgangsquerschnitt"
        Me.combo_maxEingangsquerschnitt = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.combo_maxEingangsquerschnitt.Name = "combo_maxEingangsquerschnitt"
        Me.lab_maxEingangsquerschnitt = New Galnelio.Controls.LabelLanguage()
        Me.lab_maxEingangsquerschnitt.Name = "lab_maxEingangsquerschnitt"
        Me.combo_minEingangsquerschnitt = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.combo_minEingangsquerschnitt.Name = "combo_minEingangsquerschnitt"
        Me.lab_minEingangsquerschnitt = New Galnelio.Controls.LabelLanguage()
        Me.lab_minEingangsquerschnitt.Name = "lab_minEingangsquerschnitt"
        Me.buReset = New Galnelio.Controls.ButtonLanguage()
        Me.buReset.Name = "buReset"
        Me.buClose2 = New Galnelio.Controls.ButtonLanguage()
        Me.buClose2.Name = "buClose2"
        Me.buClose3 = New Galnelio.Controls.ButtonLanguage()
        Me.buClose3.Name = "buClose3"
        Me.buClose1 = New Galnelio.Controls.ButtonLanguage()
        Me.buClose1.Name = "buClose1"
        Me.buClose5 = New Galnelio.Controls.ButtonLanguage()
        Me.buClose5.Name = "buClose5"
        Me.budefault = New Galnelio.Controls.ButtonLanguage()
        Me.budefault.Name = "budefault"
        Me.tbArtikelnummer = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbArtikelnummer.Name = "tbArtikelnummer"
        Me.panWirkungsgradkurven = New Galnelio.Controls.Panel()
        Me.panWirkungsgradkurven.Name = "panWirkungsgradkurven"
        Me.regWirkungsgradkurven = New Galnelio.Controls.Navigation.Registerkarten()
        Me.regWirkungsgradkurven.Name = "regWirkungsgradkurven"
        Me.panWirkungsgradKurve2 = New Galnelio.Controls.Panel()
        Me.panWirkungsgradKurve2.Name = "panWirkungsgradKurve2"
        Me.tb_Eta5_2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eta5_2.Name = "tb_Eta5_2"
        Me.tbEingangsspannung1_2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbEingangsspannung1_2.Name = "tbEingangsspannung1_2"
        Me.tb_Eta10_2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eta10_2.Name = "tb_Eta10_2"
        Me.tb_Eta30_2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eta30_2.Name = "tb_Eta30_2"
        Me.tb_Eta20_2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eta20_2.Name = "tb_Eta20_2"
        Me.tb_Eta100_2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eta100_2.Name = "tb_Eta100_2"
        Me.tb_Eta50_2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eta50_2.Name = "tb_Eta50_2"
        Me.panWirkungsgradKurve3 = New Galnelio.Controls.Panel()
        Me.panWirkungsgradKurve3.Name = "panWirkungsgradKurve3"
        Me.tb_Eta5_3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eta5_3.Name = "tb_Eta5_3"
        Me.tbEingangsspannung1_3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbEingangsspannung1_3.Name = "tbEingangsspannung1_3"
        Me.tb_Eta10_3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eta10_3.Name = "tb_Eta10_3"
        Me.tb_Eta30_3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eta30_3.Name = "tb_Eta30_3"
        Me.tb_Eta20_3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eta20_3.Name = "tb_Eta20_3"
        Me.tb_Eta100_3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eta100_3.Name = "tb_Eta100_3"
        Me.tb_Eta50_3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_Eta50_3.Name = "tb_Eta50_3"
        Me.panWirkungsgradKurve1 = New Galnelio.Controls.Panel()
        Me.panWirkungsgradKurve1.Name = "panWirkungsgradKurve1"
        Me.panMppTracker = New Galnelio.Controls.Panel()
        Me.panMppTracker.Name = "panMppTracker"
        Me.panEinzelneMPPTracker0 = New Galnelio.Controls.Panel()
        Me.panEinzelneMPPTracker0.Name = "panEinzelneMPPTracker0"
        Me.regMppTracker = New Galnelio.Controls.Navigation.Registerkarten()
        Me.regMppTracker.Name = "regMppTracker"
        Me.panEinzelneMPPTracker1 = New Galnelio.Controls.Panel()
        Me.panEinzelneMPPTracker1.Name = "panEinzelneMPPTracker1"
        Me.tb_IdcMax1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_IdcMax1.Name = "tb_IdcMax1"
        Me.tb_AnzahlAnschlussklemmen1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_AnzahlAnschlussklemmen1.Name = "tb_AnzahlAnschlussklemmen1"
        Me.tb_PdcMaxJeEingang1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_PdcMaxJeEingang1.Name = "tb_PdcMaxJeEingang1"
        Me.panEinzelneMPPTracker2 = New Galnelio.Controls.Panel()
        Me.panEinzelneMPPTracker2.Name = "panEinzelneMPPTracker2"
        Me.tb_IdcMax2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_IdcMax2.Name = "tb_IdcMax2"
        Me.tb_AnzahlAnschlussklemmen2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_AnzahlAnschlussklemmen2.Name = "tb_AnzahlAnschlussklemmen2"
        Me.tb_PdcMaxJeEingang2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_PdcMaxJeEingang2.Name = "tb_PdcMaxJeEingang2"
        Me.tb_IdcMaxGesamt = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tb_IdcMaxGesamt.Name = "tb_IdcMaxGesamt"
        Me.comboAktuell = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass()
        Me.comboAktuell.Name = "comboAktuell"
        Me.labAktuell = New Galnelio.Controls.LabelLanguage()
        Me.labAktuell.Name = "labAktuell"
        Me.upSuche = New UserpartArtikelsuche()
        Me.upSuche.Name = "upSuche"
        Me.buLaenderfreigabe = New Galnelio.Controls.ButtonLanguage()
        Me.buLaenderfreigabe.Name = "buLaenderfreigabe"
        Me.Dc_Max_Eingang = New Galnelio.Controls.ComboBoxLanguage()
        Me.Dc_Max_Eingang.Name = "Dc_Max_Eingang"
        Me.Dc_Min_Eingang = New Galnelio.Controls.ComboBoxLanguage()
        Me.Dc_Min_Eingang.Name = "Dc_Min_Eingang"
        Me.Eta75 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.Eta75.Name = "Eta75"
        Me.TextBoxDescValueUnitLanguage1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage1.Name = "TextBoxDescValueUnitLanguage1"
        Me.TextBoxDescValueUnitLanguage10 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage10.Name = "TextBoxDescValueUnitLanguage10"
        Me.TextBoxDescValueUnitLanguage13 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage13.Name = "TextBoxDescValueUnitLanguage13"
        Me.TextBoxDescValueUnitLanguage14 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage14.Name = "TextBoxDescValueUnitLanguage14"
        Me.TextBoxDescValueUnitLanguage2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage2.Name = "TextBoxDescValueUnitLanguage2"
        Me.TextBoxDescValueUnitLanguage3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage3.Name = "TextBoxDescValueUnitLanguage3"
        Me.TextBoxDescValueUnitLanguage36 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage36.Name = "TextBoxDescValueUnitLanguage36"
        Me.TextBoxDescValueUnitLanguage4 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage4.Name = "TextBoxDescValueUnitLanguage4"
        Me.TextBoxDescValueUnitLanguage5 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage5.Name = "TextBoxDescValueUnitLanguage5"
        Me.TextBoxDescValueUnitLanguage6 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage6.Name = "TextBoxDescValueUnitLanguage6"
        Me.TextBoxDescValueUnitLanguage7 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage7.Name = "TextBoxDescValueUnitLanguage7"
        Me.TextBoxDescValueUnitLanguage8 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage8.Name = "TextBoxDescValueUnitLanguage8"
        Me.TextBoxDescValueUnitLanguage9 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxDescValueUnitLanguage9.Name = "TextBoxDescValueUnitLanguage9"
        Me.TextBoxEigenverbrauch = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxEigenverbrauch.Name = "TextBoxEigenverbrauch"
        Me.TextBoxMaxDCLeistungJeEingang = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.TextBoxMaxDCLeistungJeEingang.Name = "TextBoxMaxDCLeistungJeEingang"
        Me.buBearbeiten = New Galnelio.Controls.ButtonLanguage()
        Me.buBearbeiten.Name = "buBearbeiten"
        Me.buBtnChkMe = New Galnelio.Controls.ButtonLanguage()
        Me.buBtnChkMe.Name = "buBtnChkMe"
        Me.buBtnChkMelvaTo = New Galnelio.Controls.ButtonLanguage()
        Me.buBtnChkMelvaTo.Name = "buBtnChkMelvaTo"
        Me.buBtnChkURL = New Galnelio.Controls.ButtonLanguage()
        Me.buBtnChkURL.Name = "buBtnChkURL"
        Me.buNeu = New Galnelio.Controls.ButtonLanguage()
        Me.buNeu.Name = "buNeu"
        Me.buSearch = New Galnelio.Controls.ButtonLanguage()
        Me.buSearch.Name = "buSearch"
        Me.cbAnzahlBelegung = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbAnzahlBelegung.Name = "cbAnzahlBelegung"
        Me.cbDrehbar = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbDrehbar.Name = "cbDrehbar"
        Me.cbLaender = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbLaender.Name = "cbLaender"
        Me.cbMPPTracker = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbMPPTracker.Name = "cbMPPTracker"
        Me.cbNotstromAutomatik = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbNotstromAutomatik.Name = "cbNotstromAutomatik"
        Me.cbNumber_Strings = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbNumber_Strings.Name = "cbNumber_Strings"
        Me.cbPhasen = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbPhasen.Name = "cbPhasen"
        Me.cbTechnologie = New Galnelio.Controls.ComboBoxLanguage()
        Me.cbTechnologie.Name = "cbTechnologie"
        Me.cboBenutzerHersteller = New Galnelio.Controls.ComboBoxLanguage()
        Me.cboBenutzerHersteller.Name = "cboBenutzerHersteller"
        Me.chkTransformator = New Galnelio.Controls.CheckBoxLanguage()
        Me.chkTransformator.Name = "chkTransformator"
        Me.cosPhi = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.cosPhi.Name = "cosPhi"
        Me.listView_Wechselrichter_MelvaTo = New Galnelio.Controls.ListView()
        Me.listView_Wechselrichter_MelvaTo.Name = "listView_Wechselrichter_MelvaTo"
        Me.lvMPPTracker = New Galnelio.Controls.ListView()
        Me.lvMPPTracker.Name = "lvMPPTracker"
        Me.m_dtuxWR_Euro_Eta = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.m_dtuxWR_Euro_Eta.Name = "m_dtuxWR_Euro_Eta"
        Me.m_dtuxWR_PR = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.m_dtuxWR_PR.Name = "m_dtuxWR_PR"
        Me.panBearbeiten = New Galnelio.Controls.Panel()
        Me.panBearbeiten.Name = "panBearbeiten"
        Me.panExport = New Galnelio.Controls.Panel()
        Me.panExport.Name = "panExport"
        Me.panImport = New Galnelio.Controls.Panel()
        Me.panImport.Name = "panImport"
        Me.panKopieren = New Galnelio.Controls.Panel()
        Me.panKopieren.Name = "panKopieren"
        Me.rbEigenverbrNachtAusschalten_ja = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rbEigenverbrNachtAusschalten_ja.Name = "rbEigenverbrNachtAusschalten_ja"
        Me.rbSelectModeCopy = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rbSelectModeCopy.Name = "rbSelectModeCopy"
        Me.rbSelectModeMe = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rbSelectModeMe.Name = "rbSelectModeMe"
        Me.rbSelectModeMelvaTo = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rbSelectModeMelvaTo.Name = "rbSelectModeMelvaTo"
        Me.rbSelectModeSearch = New Galnelio.Controls.RadioButton.RadioButtonLanguage()
        Me.rbSelectModeSearch.Name = "rbSelectModeSearch"
        Me.statusAnzeige = New Galnelio.Controls.LabelLanguage()
        Me.statusAnzeige.Name = "statusAnzeige"
        Me.tbEta75_2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbEta75_2.Name = "tbEta75_2"
        Me.tbGrenzwertA_3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbGrenzwertA_3.Name = "tbGrenzwertA_3"
        Me.tbGrenzwertB_3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbGrenzwertB_3.Name = "tbGrenzwertB_3"
        Me.tbSearch = New Galnelio.Controls.TextBox()
        Me.tbSearch.Name = "tbSearch"
        Me.tbUs_DCmax_3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbUs_DCmax_3.Name = "tbUs_DCmax_3"
        Me.tbxANSZ1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbxANSZ1.Name = "tbxANSZ1"
        Me.tbxANSZ2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbxANSZ2.Name = "tbxANSZ2"
        Me.tbxANSZ3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbxANSZ3.Name = "tbxANSZ3"
        Me.tbxEta0_5 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbxEta0_5.Name = "tbxEta0_5"
        Me.tbxEta1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbxEta1.Name = "tbxEta1"
        Me.tbxEta10 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbxEta10.Name = "tbxEta10"
        Me.tbxEta2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbxEta2.Name = "tbxEta2"
        Me.tbxEta3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbxEta3.Name = "tbxEta3"
        Me.tbxEta5 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.tbxEta5.Name = "tbxEta5"
        Me.txtAbmessungenBreite_mm = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAbmessungenBreite_mm.Name = "txtAbmessungenBreite_mm"
        Me.txtAbmessungenHoehe_mm = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAbmessungenHoehe_mm.Name = "txtAbmessungenHoehe_mm"
        Me.txtAbmessungenTiefe_mm = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAbmessungenTiefe_mm.Name = "txtAbmessungenTiefe_mm"
        Me.txtAlle_Einspeise_Schutzeinrichtungen_nach_VDE0126_1_1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAlle_Einspeise_Schutzeinrichtungen_nach_VDE0126_1_1.Name = "txtAlle_Einspeise_Schutzeinrichtungen_nach_VDE0126_1_1"
        Me.txtAlle_Einspeise_Schutzeinrichtungen_nach_VDE_AR_N_4105 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAlle_Einspeise_Schutzeinrichtungen_nach_VDE_AR_N_4105.Name = "txtAlle_Einspeise_Schutzeinrichtungen_nach_VDE_AR_N_4105"
        Me.txtAnzahlMPPI = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAnzahlMPPI.Name = "txtAnzahlMPPI"
        Me.txtAnzahlMpptTracker = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAnzahlMpptTracker.Name = "txtAnzahlMpptTracker"
        Me.txtAusgangsspannung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAusgangsspannung.Name = "txtAusgangsspannung"
        Me.txtAusgangsstromMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtAusgangsstromMax.Name = "txtAusgangsstromMax"
        Me.txtBemerkung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtBemerkung.Name = "txtBemerkung"
        Me.txtBetriebsfuehrungZaehlung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtBetriebsfuehrungZaehlung.Name = "txtBetriebsfuehrungZaehlung"
        Me.txtBezeichnung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtBezeichnung.Name = "txtBezeichnung"
        Me.txtBindenMitDC_Seitigen_Eingriffen = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtBindenMitDC_Seitigen_Eingriffen.Name = "txtBindenMitDC_Seitigen_Eingriffen"
        Me.txtBluetooth = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtBluetooth.Name = "txtBluetooth"
        Me.txtDrehstrom = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtDrehstrom.Name = "txtDrehstrom"
        Me.txtDritterMPPeingang = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtDritterMPPeingang.Name = "txtDritterMPPeingang"
        Me.txtEMCProducNorm = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEMCProducNorm.Name = "txtEMCProducNorm"
        Me.txtEU = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEU.Name = "txtEU"
        Me.txtEeuMaxEffizienzAc = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEeuMaxEffizienzAc.Name = "txtEeuMaxEffizienzAc"
        Me.txtEeuMaxEffizienzAc_3_Wert = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEeuMaxEffizienzAc_3_Wert.Name = "txtEeuMaxEffizienzAc_3_Wert"
        Me.txtEigenverbrNacht = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEigenverbrNacht.Name = "txtEigenverbrNacht"
        Me.txtEingangsspannungMPPmax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEingangsspannungMPPmax.Name = "txtEingangsspannungMPPmax"
        Me.txtEingangsspannungMPPmin = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEingangsspannungMPPmin.Name = "txtEingangsspannungMPPmin"
        Me.txtEingangsspannungMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEingangsspannungMax.Name = "txtEingangsspannungMax"
        Me.txtEingangsspannungMin = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEingangsspannungMin.Name = "txtEingangsspannungMin"
        Me.txtEingangsstromMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEingangsstromMax.Name = "txtEingangsstromMax"
        Me.txtEnergiemanagement = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEnergiemanagement.Name = "txtEnergiemanagement"
        Me.txtEta = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEta.Name = "txtEta"
        Me.txtEuroWirkungsgrad = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtEuroWirkungsgrad.Name = "txtEuroWirkungsgrad"
        Me.txtFeld01 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld01.Name = "txtFeld01"
        Me.txtFeld02 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld02.Name = "txtFeld02"
        Me.txtFeld03 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld03.Name = "txtFeld03"
        Me.txtFeld04 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld04.Name = "txtFeld04"
        Me.txtFeld05 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld05.Name = "txtFeld05"
        Me.txtFeld06 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld06.Name = "txtFeld06"
        Me.txtFeld07 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld07.Name = "txtFeld07"
        Me.txtFeld08 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld08.Name = "txtFeld08"
        Me.txtFeld09 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld09.Name = "txtFeld09"
        Me.txtFeld10 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld10.Name = "txtFeld10"
        Me.txtFeld11 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld11.Name = "txtFeld11"
        Me.txtFeld12 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld12.Name = "txtFeld12"
        Me.txtFeld13 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld13.Name = "txtFeld13"
        Me.txtFeld14 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld14.Name = "txtFeld14"
        Me.txtFeld15 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld15.Name = "txtFeld15"
        Me.txtFeld16 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld16.Name = "txtFeld16"
        Me.txtFeld17 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld17.Name = "txtFeld17"
        Me.txtFeld18 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld18.Name = "txtFeld18"
        Me.txtFeld19 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld19.Name = "txtFeld19"
        Me.txtFeld20 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld20.Name = "txtFeld20"
        Me.txtFeld21 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld21.Name = "txtFeld21"
        Me.txtFeld22 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld22.Name = "txtFeld22"
        Me.txtFeld23 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld23.Name = "txtFeld23"
        Me.txtFeld24 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld24.Name = "txtFeld24"
        Me.txtFeld25 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld25.Name = "txtFeld25"
        Me.txtFeld26 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld26.Name = "txtFeld26"
        Me.txtFeld27 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld27.Name = "txtFeld27"
        Me.txtFeld28 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld28.Name = "txtFeld28"
        Me.txtFeld29 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld29.Name = "txtFeld29"
        Me.txtFeld30 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld30.Name = "txtFeld30"
        Me.txtFeld31 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld31.Name = "txtFeld31"
        Me.txtFeld32 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld32.Name = "txtFeld32"
        Me.txtFeld33 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld33.Name = "txtFeld33"
        Me.txtFeld34 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld34.Name = "txtFeld34"
        Me.txtFeld35 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld35.Name = "txtFeld35"
        Me.txtFeld36 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld36.Name = "txtFeld36"
        Me.txtFeld37 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld37.Name = "txtFeld37"
        Me.txtFeld38 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld38.Name = "txtFeld38"
        Me.txtFeld39 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFeld39.Name = "txtFeld39"
        Me.txtFirewireInterne = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFirewireInterne.Name = "txtFirewireInterne"
        Me.txtFrequenz = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFrequenz.Name = "txtFrequenz"
        Me.txtFrequenzbereichMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFrequenzbereichMax.Name = "txtFrequenzbereichMax"
        Me.txtFrequenzbereichMin = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtFrequenzbereichMin.Name = "txtFrequenzbereichMin"
        Me.txtGewicht = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtGewicht.Name = "txtGewicht"
        Me.txtGuarantyPeriod = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtGuarantyPeriod.Name = "txtGuarantyPeriod"
        Me.txtHersteller = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtHersteller.Name = "txtHersteller"
        Me.txtIMaximalAusgangsstrom = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtIMaximalAusgangsstrom.Name = "txtIMaximalAusgangsstrom"
        Me.txtIMaximalAusgangsstrom_3_Wert = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtIMaximalAusgangsstrom_3_Wert.Name = "txtIMaximalAusgangsstrom_3_Wert"
        Me.txtInternetserviceInternetportal = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtInternetserviceInternetportal.Name = "txtInternetserviceInternetportal"
        Me.txtIPSchutzart = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtIPSchutzart.Name = "txtIPSchutzart"
        Me.txtKickstart_Modus = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtKickstart_Modus.Name = "txtKickstart_Modus"
        Me.txtLeistungsfaktor = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtLeistungsfaktor.Name = "txtLeistungsfaktor"
        Me.txtML = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtML.Name = "txtML"
        Me.txtMaxDCSpannung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtMaxDCSpannung.Name = "txtMaxDCSpannung"
        Me.txtMaxWirkungsgrad = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtMaxWirkungsgrad.Name = "txtMaxWirkungsgrad"
        Me.txtMaximaleEingangsspannung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtMaximaleEingangsspannung.Name = "txtMaximaleEingangsspannung"
        Me.txtMinimaleEingangsspannung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtMinimaleEingangsspannung.Name = "txtMinimaleEingangsspannung"
        Me.txtNennausgangsspannung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtNennausgangsspannung.Name = "txtNennausgangsspannung"
        Me.txtNennausgangsspannung_3_Wert = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtNennausgangsspannung_3_Wert.Name = "txtNennausgangsspannung_3_Wert"
        Me.txtNennspannung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtNennspannung.Name = "txtNennspannung"
        Me.txtNennspannungMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtNennspannungMax.Name = "txtNennspannungMax"
        Me.txtNetzfreischaltung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtNetzfreischaltung.Name = "txtNetzfreischaltung"
        Me.txtNetzueberwachung_nach_VDE0126_1_1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtNetzueberwachung_nach_VDE0126_1_1.Name = "txtNetzueberwachung_nach_VDE0126_1_1"
        Me.txtNetzueberwachung_nach_VDE_AR_N_4105 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtNetzueberwachung_nach_VDE_AR_N_4105.Name = "txtNetzueberwachung_nach_VDE_AR_N_4105"
        Me.txtPACLimit = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPACLimit.Name = "txtPACLimit"
        Me.txtPCMCIA = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPCMCIA.Name = "txtPCMCIA"
        Me.txtPacNenn = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPacNenn.Name = "txtPacNenn"
        Me.txtPdcMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPdcMax.Name = "txtPdcMax"
        Me.txtPdcMaximalMPP = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPdcMaximalMPP.Name = "txtPdcMaximalMPP"
        Me.txtPdcStart = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPdcStart.Name = "txtPdcStart"
        Me.txtPnAcnachdc = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPnAcnachdc.Name = "txtPnAcnachdc"
        Me.txtPnNennleistung = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPnNennleistung.Name = "txtPnNennleistung"
        Me.txtPnNennleistung3phasig = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPnNennleistung3phasig.Name = "txtPnNennleistung3phasig"
        Me.txtPnomAC = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPnomAC.Name = "txtPnomAC"
        Me.txtPso = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPso.Name = "txtPso"
        Me.txtPstandby_Leerlaufverbrauch = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtPstandby_Leerlaufverbrauch.Name = "txtPstandby_Leerlaufverbrauch"
        Me.txtSchieflast = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSchieflast.Name = "txtSchieflast"
        Me.txtSpannungI1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI1.Name = "txtSpannungI1"
        Me.txtSpannungI11 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI11.Name = "txtSpannungI11"
        Me.txtSpannungI12 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI12.Name = "txtSpannungI12"
        Me.txtSpannungI13 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI13.Name = "txtSpannungI13"
        Me.txtSpannungI14 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI14.Name = "txtSpannungI14"
        Me.txtSpannungI1II1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI1II1.Name = "txtSpannungI1II1"
        Me.txtSpannungI1II2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI1II2.Name = "txtSpannungI1II2"
        Me.txtSpannungI1II3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI1II3.Name = "txtSpannungI1II3"
        Me.txtSpannungI1II4 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI1II4.Name = "txtSpannungI1II4"
        Me.txtSpannungI2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI2.Name = "txtSpannungI2"
        Me.txtSpannungI21 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI21.Name = "txtSpannungI21"
        Me.txtSpannungI22 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI22.Name = "txtSpannungI22"
        Me.txtSpannungI23 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI23.Name = "txtSpannungI23"
        Me.txtSpannungI24 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI24.Name = "txtSpannungI24"
        Me.txtSpannungI3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI3.Name = "txtSpannungI3"
        Me.txtSpannungI4 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungI4.Name = "txtSpannungI4"
        Me.txtSpannungII1 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungII1.Name = "txtSpannungII1"
        Me.txtSpannungII2 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungII2.Name = "txtSpannungII2"
        Me.txtSpannungII3 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungII3.Name = "txtSpannungII3"
        Me.txtSpannungII4 = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtSpannungII4.Name = "txtSpannungII4"
        Me.txtStringsProMPPTracker = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtStringsProMPPTracker.Name = "txtStringsProMPPTracker"
        Me.txtTechnologie = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtTechnologie.Name = "txtTechnologie"
        Me.txtTraftowandler = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtTraftowandler.Name = "txtTraftowandler"
        Me.txtUACMaximal = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtUACMaximal.Name = "txtUACMaximal"
        Me.txtUMPPmin = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtUMPPmin.Name = "txtUMPPmin"
        Me.txtUMaxMPP = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtUMaxMPP.Name = "txtUMaxMPP"
        Me.txtUSBInterne = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtUSBInterne.Name = "txtUSBInterne"
        Me.txtVierterMPPeingang = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtVierterMPPeingang.Name = "txtVierterMPPeingang"
        Me.txtWirkungsgradCec = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtWirkungsgradCec.Name = "txtWirkungsgradCec"
        Me.txtWirkungsgradEuro = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtWirkungsgradEuro.Name = "txtWirkungsgradEuro"
        Me.txtWirkungsgradEuroStern = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtWirkungsgradEuroStern.Name = "txtWirkungsgradEuroStern"
        Me.txtWirkungsgradMPPT = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtWirkungsgradMPPT.Name = "txtWirkungsgradMPPT"
        Me.txtWirkungsgradMax = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtWirkungsgradMax.Name = "txtWirkungsgradMax"
        Me.txtWirkungsgradMaxStern = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtWirkungsgradMaxStern.Name = "txtWirkungsgradMaxStern"
        Me.txtZusammenschaltbar = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtZusammenschaltbar.Name = "txtZusammenschaltbar"
        Me.txtZweiterMPPeingang = New Galnelio.Controls.TextBoxDescValueUnitLanguage()
        Me.txtZweiterMPPeingang.Name = "txtZweiterMPPeingang"
        Me.cmbAnzahlPhasen = New Galnelio.Controls.ComboBoxLanguage()
        Me.cmbAnzahlPhasen.Name = "cmbAnzahlPhasen"
        Me.cmbTechnologie = New Galnelio.Controls.ComboBoxLanguage()
        Me.cmbTechnologie.Name = "cmbTechnologie"

        Dim l_Steuerelemente As System.Windows.Forms.Control() = {
            Me.lvListeOverview, Me.comboWRTechnologie, Me.labZellMaterial, Me.comboAnzahlEinspeisePhasen, Me.labEinspeisePhasen, Me.tb_SchutzartIP, _
            Me.tb_PeinspeisungAb, Me.tb_Preis, Me.tb_EtaEuro, Me.tb_AnzahlMppTracker, Me.tb_AnzahlAnschlussklemmen0, Me.comboAuswahlDCF, _
            Me.labWRDCF, Me.tb_EtaMax, Me.tb_IdcMax0, Me.tb_PdcNenn, Me.tb_PacNenn, Me.tb_PdcMaxJeEingang0, _
            Me.tb_UacMax, Me.tb_UacMin, Me.tb_Pstandby, Me.tb_PeigenverbrauchBeiBetrieb, Me.tb_PdcMax, Me.tb_PacMax, _
            Me.tb_Beschreibung_EN, Me.tb_Beschreibung_DE, Me.tb_Hersteller, Me.tb_UmppMinbeiUacMax, Me.tb_UmppMinbeiUacNenn, Me.tb_UdcMax, _
            Me.tb_UmppMax, Me.tb_ETA20, Me.tb_ETA30, Me.tb_ETA5, Me.tb_ETA10, Me.tb_Eingangsspannung1, _
            Me.tb_ETA50, Me.tb_ETA100, Me.lvListeImportExport, Me.buImport, Me.buExport, Me.buEdit, _
            Me.tb_CosPhi, Me.buLoeschen, Me.buCopy, Me.buSave, Me.lvListeCopy, Me.buEditNichtEigeneWR, _
            Me.combo_maxAusgangsquerschnitt, Me.lab_maxAusgangsquerschnitt, Me.combo_minAusgangsquerschnitt, Me.lab_minAusgangsquerschnitt, Me.combo_maxEingangsquerschnitt, Me.lab_maxEingangsquerschnitt, _
            Me.combo_minEingangsquerschnitt, Me.lab_minEingangsquerschnitt, Me.buReset, Me.buClose2, Me.buClose3, Me.buClose1, _
            Me.buClose5, Me.budefault, Me.tbArtikelnummer, Me.panWirkungsgradkurven, Me.regWirkungsgradkurven, Me.panWirkungsgradKurve2, _
            Me.tb_Eta5_2, Me.tbEingangsspannung1_2, Me.tb_Eta10_2, Me.tb_Eta30_2, Me.tb_Eta20_2, Me.tb_Eta100_2, _
            Me.tb_Eta50_2, Me.panWirkungsgradKurve3, Me.tb_Eta5_3, Me.tbEingangsspannung1_3, Me.tb_Eta10_3, Me.tb_Eta30_3, _
            Me.tb_Eta20_3, Me.tb_Eta100_3, Me.tb_Eta50_3, Me.panWirkungsgradKurve1, Me.panMppTracker, Me.panEinzelneMPPTracker0, _
            Me.regMppTracker, Me.panEinzelneMPPTracker1, Me.tb_IdcMax1, Me.tb_AnzahlAnschlussklemmen1, Me.tb_PdcMaxJeEingang1, Me.panEinzelneMPPTracker2, _
            Me.tb_IdcMax2, Me.tb_AnzahlAnschlussklemmen2, Me.tb_PdcMaxJeEingang2, Me.tb_IdcMaxGesamt, Me.comboAktuell, Me.labAktuell, _
            Me.upSuche, Me.buLaenderfreigabe, Me.Dc_Max_Eingang, Me.Dc_Min_Eingang, Me.Eta75, _
            Me.TextBoxDescValueUnitLanguage1, Me.TextBoxDescValueUnitLanguage10, Me.TextBoxDescValueUnitLanguage13, Me.TextBoxDescValueUnitLanguage14, Me.TextBoxDescValueUnitLanguage2, Me.TextBoxDescValueUnitLanguage3, _
            Me.TextBoxDescValueUnitLanguage36, Me.TextBoxDescValueUnitLanguage4, Me.TextBoxDescValueUnitLanguage5, Me.TextBoxDescValueUnitLanguage6, Me.TextBoxDescValueUnitLanguage7, Me.TextBoxDescValueUnitLanguage8, _
            Me.TextBoxDescValueUnitLanguage9, Me.TextBoxEigenverbrauch, Me.TextBoxMaxDCLeistungJeEingang, Me.buBearbeiten, Me.buBtnChkMe, Me.buBtnChkMelvaTo, _
            Me.buBtnChkURL, Me.buNeu, Me.buSearch, Me.cbAnzahlBelegung, Me.cbDrehbar, Me.cbLaender, _
            Me.cbMPPTracker, Me.cbNotstromAutomatik, Me.cbNumber_Strings, Me.cbPhasen, Me.cbTechnologie, Me.cboBenutzerHersteller, _
            Me.chkTransformator, Me.cosPhi, Me.listView_Wechselrichter_MelvaTo, Me.lvMPPTracker, Me.m_dtuxWR_Euro_Eta, _
            Me.m_dtuxWR_PR, Me.panBearbeiten, Me.panExport, Me.panImport, Me.panKopieren, Me.rbEigenverbrNachtAusschalten_ja, _
            Me.rbSelectModeCopy, Me.rbSelectModeMe, Me.rbSelectModeMelvaTo, Me.rbSelectModeSearch, Me.statusAnzeige, Me.tbEta75_2, _
            Me.tbGrenzwertA_3, Me.tbGrenzwertB_3, Me.tbSearch, Me.tbUs_DCmax_3, Me.tbxANSZ1, Me.tbxANSZ2, _
            Me.tbxANSZ3, Me.tbxEta0_5, Me.tbxEta1, Me.tbxEta10, Me.tbxEta2, Me.tbxEta3, _
            Me.tbxEta5, Me.txtAbmessungenBreite_mm, Me.txtAbmessungenHoehe_mm, Me.txtAbmessungenTiefe_mm, Me.txtAlle_Einspeise_Schutzeinrichtungen_nach_VDE0126_1_1, Me.txtAlle_Einspeise_Schutzeinrichtungen_nach_VDE_AR_N_4105, _
            Me.txtAnzahlMPPI, Me.txtAnzahlMpptTracker, Me.txtAusgangsspannung, Me.txtAusgangsstromMax, Me.txtBemerkung, Me.txtBetriebsfuehrungZaehlung, _
            Me.txtBezeichnung, Me.txtBindenMitDC_Seitigen_Eingriffen, Me.txtBluetooth, Me.txtDrehstrom, Me.txtDritterMPPeingang, Me.txtEMCProducNorm, _
            Me.txtEU, Me.txtEeuMaxEffizienzAc, Me.txtEeuMaxEffizienzAc_3_Wert, Me.txtEigenverbrNacht, Me.txtEingangsspannungMPPmax, Me.txtEingangsspannungMPPmin, _
            Me.txtEingangsspannungMax, Me.txtEingangsspannungMin, Me.txtEingangsstromMax, Me.txtEnergiemanagement, Me.txtEta, Me.txtEuroWirkungsgrad, _
            Me.txtFeld01, Me.txtFeld02, Me.txtFeld03, Me.txtFeld04, Me.txtFeld05, Me.txtFeld06, _
            Me.txtFeld07, Me.txtFeld08, Me.txtFeld09, Me.txtFeld10, Me.txtFeld11, Me.txtFeld12, _
            Me.txtFeld13, Me.txtFeld14, Me.txtFeld15, Me.txtFeld16, Me.txtFeld17, Me.txtFeld18, _
            Me.txtFeld19, Me.txtFeld20, Me.txtFeld21, Me.txtFeld22, Me.txtFeld23, Me.txtFeld24, _
            Me.txtFeld25, Me.txtFeld26, Me.txtFeld27, Me.txtFeld28, Me.txtFeld29, Me.txtFeld30, _
            Me.txtFeld31, Me.txtFeld32, Me.txtFeld33, Me.txtFeld34, Me.txtFeld35, Me.txtFeld36, _
            Me.txtFeld37, Me.txtFeld38, Me.txtFeld39, Me.txtFirewireInterne, Me.txtFrequenz, Me.txtFrequenzbereichMax, _
            Me.txtFrequenzbereichMin, Me.txtGewicht, Me.txtGuarantyPeriod, Me.txtHersteller, Me.txtIMaximalAusgangsstrom, Me.txtIMaximalAusgangsstrom_3_Wert, _
            Me.txtInternetserviceInternetportal, Me.txtIPSchutzart, Me.txtKickstart_Modus, Me.txtLeistungsfaktor, Me.txtML, Me.txtMaxDCSpannung, Me.txtMaxWirkungsgrad, _
            Me.txtMaximaleEingangsspannung, Me.txtMinimaleEingangsspannung, Me.txtNennausgangsspannung, Me.txtNennausgangsspannung_3_Wert, Me.txtNennspannung, Me.txtNennspannungMax, _
            Me.txtNetzfreischaltung, Me.txtNetzueberwachung_nach_VDE0126_1_1, Me.txtNetzueberwachung_nach_VDE_AR_N_4105, Me.txtPACLimit, Me.txtPCMCIA, Me.txtPacNenn, _
            Me.txtPdcMax, Me.txtPdcMaximalMPP, Me.txtPdcStart, Me.txtPnAcnachdc, Me.txtPnNennleistung, Me.txtPnNennleistung3phasig, _
            Me.txtPnomAC, Me.txtPso, Me.txtPstandby_Leerlaufverbrauch, Me.txtSchieflast, Me.txtSpannungI1, Me.txtSpannungI11, _
            Me.txtSpannungI12, Me.txtSpannungI13, Me.txtSpannungI14, Me.txtSpannungI1II1, Me.txtSpannungI1II2, Me.txtSpannungI1II3, _
            Me.txtSpannungI1II4, Me.txtSpannungI2, Me.txtSpannungI21, Me.txtSpannungI22, Me.txtSpannungI23, Me.txtSpannungI24, _
            Me.txtSpannungI3, Me.txtSpannungI4, Me.txtSpannungII1, Me.txtSpannungII2, Me.txtSpannungII3, Me.txtSpannungII4, _
            Me.txtStringsProMPPTracker, Me.txtTechnologie, Me.txtTraftowandler, Me.txtUACMaximal, Me.txtUMPPmin, Me.txtUMaxMPP, _
            Me.txtUSBInterne, Me.txtVierterMPPeingang, Me.txtWirkungsgradCec, Me.txtWirkungsgradEuro, Me.txtWirkungsgradEuroStern, Me.txtWirkungsgradMPPT, _
            Me.txtWirkungsgradMax, Me.txtWirkungsgradMaxStern, Me.txtZusammenschaltbar, Me.txtZweiterMPPeingang, Me.cmbAnzahlPhasen, Me.cmbTechnologie}
        ' Die Seiten der Basis tragen, was ihre Routinen bedienen (wie im Speicher-Editor): die Übersicht ihre Liste mit
        ' Bearbeiten, Löschen, Kopieren; Import/Export und Kopieren ihre Listen; "Bearbeiten" die Maske, die schreibeWerte
        ' (.5) füllt und getBenutzerWechslerichter/checkPflichteingaben lesen (die txt-Felder, beschriftet mit ihrem Namen, tb_PacMax und tb_PdcNenn, die maximale
        ' AC- und die DC-Nennleistung, und die Auswahllisten der Einspeisephasen und der DC-Eingangsquerschnitte hinter ihrer Beschriftung),
        ' mit Speichern. Neu und Bearbeiten der anderen Fassung (p_Overview) sind Bearbeiten der Übersicht. Die übrigen
        ' Steuerelemente (anderer Fassungen) bleiben verborgen.
        Me.buNeu.Visible = False
        Me.buBearbeiten.Visible = False
        Me.buNeu = Me.buEdit
        Me.buBearbeiten = Me.buEdit
        ' Die Phasenliste, die fillcomboboxen füllt (1 bis 3), ist die Einspeisephasen-Auswahl, die getBenutzerWechslerichter liest.
        Me.cbPhasen = Me.cmbAnzahlPhasen
        For Each feld As Object() In New Object()() {
            New Object() {Me.buEdit, "Bearbeiten"}, New Object() {Me.buLoeschen, "Loeschen"}, New Object() {Me.buCopy, "Kopieren"},
            New Object() {Me.buSave, "Speichern"}, New Object() {Me.buReset, "Zuruecksetzen"}, New Object() {Me.budefault, "Standard"},
            New Object() {Me.buLaenderfreigabe, "Laenderfreigabe"}, New Object() {Me.buImport, "Import"}, New Object() {Me.buExport, "Export"},
            New Object() {Me.buEditNichtEigeneWR, "Fremden Wechselrichter bearbeiten"}}
            DirectCast(feld(0), Galnelio.Controls.ButtonLanguage).TextKey = CStr(feld(1))
        Next
        Me.chkTransformator.TextKey = "Transformator"
        Me.rbEigenverbrNachtAusschalten_ja.TextKey = "Eigenverbrauch nachts aus"
        Me.labEinspeisePhasen.TextKey = "EinspeisePhasen"
        Me.lab_minEingangsquerschnitt.TextKey = "minEingangsquerschnitt"
        Me.lab_maxEingangsquerschnitt.TextKey = "maxEingangsquerschnitt"
        Dim l_Seiten As New System.Collections.Generic.Dictionary(Of System.Windows.Forms.Control, System.Windows.Forms.Control) From {
            {Me.lvListeOverview, Me.pOverview}, {Me.buEdit, Me.pOverview}, {Me.buLoeschen, Me.pOverview}, {Me.buCopy, Me.pOverview},
            {Me.lvListeImportExport, Me.pImportExport}, {Me.buImport, Me.pImportExport}, {Me.buExport, Me.pImportExport},
            {Me.upSuche, Me.pCopy}, {Me.lvListeCopy, Me.pCopy}, {Me.buEditNichtEigeneWR, Me.pCopy},
            {Me.buSave, Me.pEdit}, {Me.buReset, Me.pEdit}, {Me.budefault, Me.pEdit}, {Me.buLaenderfreigabe, Me.pEdit},
            {Me.chkTransformator, Me.pEdit}, {Me.rbEigenverbrNachtAusschalten_ja, Me.pEdit}, {Me.lvMPPTracker, Me.pEdit}}
        ' Vorn in der Maske: Speichern und die Felder, ohne die getBenutzerWechslerichter keinen Wechselrichter liefert.
        Dim l_Vorn As System.Windows.Forms.Control() = {Me.buSave, Me.buReset, Me.budefault, Me.buLaenderfreigabe, Me.txtHersteller, Me.txtBezeichnung, Me.txtPacNenn,
            Me.txtEingangsspannungMin, Me.txtEingangsspannungMax, Me.txtEingangsspannungMPPmin, Me.txtAusgangsspannung, Me.txtNennspannungMax,
            Me.txtFrequenz, Me.txtMaxWirkungsgrad, Me.txtAnzahlMPPI, Me.txtPdcMaximalMPP}
        Dim l_Listen As System.Windows.Forms.Control() = {Me.labEinspeisePhasen, Me.cmbAnzahlPhasen, Me.lab_minEingangsquerschnitt, Me.combo_minEingangsquerschnitt, Me.lab_maxEingangsquerschnitt, Me.combo_maxEingangsquerschnitt}
        For Each l_Liste As System.Windows.Forms.Control In l_Listen
            l_Seiten(l_Liste) = Me.pEdit
        Next
        l_Steuerelemente = l_Vorn.Concat(l_Listen).Concat(l_Steuerelemente.Except(l_Vorn).Except(l_Listen)).ToArray()
        Dim l_Platz As New System.Collections.Generic.Dictionary(Of System.Windows.Forms.Control, Integer)
        For Each l_Steuerelement As System.Windows.Forms.Control In l_Steuerelemente
            If (l_Steuerelement.Name.StartsWith("txt") OrElse l_Steuerelement Is Me.tb_PacMax OrElse l_Steuerelement Is Me.tb_PdcNenn) AndAlso TypeOf l_Steuerelement Is Galnelio.Controls.TextBoxDescValueUnitLanguage Then
                l_Seiten(l_Steuerelement) = Me.pEdit
                DirectCast(l_Steuerelement, Galnelio.Controls.TextBoxDescValueUnitLanguage).TextKeyDescription = l_Steuerelement.Name.Substring(3)
                DirectCast(l_Steuerelement, Galnelio.Controls.TextBoxDescValueUnitLanguage).TextUnit = String.Empty
            End If
            If Not l_Seiten.ContainsKey(l_Steuerelement) Then
                l_Steuerelement.Visible = False
                Me.Controls.Add(l_Steuerelement)
                Continue For
            End If
            ' So viele Spalten von 265 Punkt Breite, wie die Seite fasst, Zeilen von 30 Punkt; Listen nehmen zwei Spalten.
            Dim l_Seite As System.Windows.Forms.Control = l_Seiten(l_Steuerelement)
            Dim l_Index As Integer = If(l_Platz.ContainsKey(l_Seite), l_Platz(l_Seite), 0)
            Dim l_Spalten As Integer = Math.Max(2, (l_Seite.Width - 20) \ 265)
            If TypeOf l_Steuerelement Is System.Windows.Forms.ListView OrElse TypeOf l_Steuerelement Is UserpartArtikelsuche Then
                l_Index = (l_Index + l_Spalten - 1) \ l_Spalten * l_Spalten
                l_Steuerelement.Bounds = New System.Drawing.Rectangle(10, 10 + (l_Index \ l_Spalten) * 30, 520, 200)
                l_Index += 7 * l_Spalten
            Else
                l_Steuerelement.Location = New System.Drawing.Point(10 + (l_Index Mod l_Spalten) * 265, 10 + (l_Index \ l_Spalten) * 30)
                l_Steuerelement.Size = New System.Drawing.Size(255, 26)
                l_Index += 1
            End If
            l_Platz(l_Seite) = l_Index
            l_Seite.Controls.Add(l_Steuerelement)
        Next
        ' Die Seiten füllen den Dialog (wie im Speicher-Editor).
        For Each l_Seite As System.Windows.Forms.Panel In New System.Windows.Forms.Panel() {Me.pOverview, Me.pEdit, Me.pImportExport, Me.pCopy}
            l_Seite.Bounds = New System.Drawing.Rectangle(0, 0, l_Seite.Parent.Width, l_Seite.Parent.Height)
            l_Seite.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
            l_Seite.AutoScroll = True
        Next


        ' Die Ereignisse, deren Behandlung die Teile unter dem Namen Steuerelement_Ereignis schreiben.
        AddHandler Me.buEditNichtEigeneWR.Click, AddressOf Me.buEditNichtEigeneWR_Click
        AddHandler Me.buReset.Click, AddressOf Me.buReset_Click
        AddHandler Me.tb_AnzahlMppTracker.LostFocus, AddressOf Me.tb_AnzahlMppTracker_LostFocus
        AddHandler Me.buLaenderfreigabe.Click, AddressOf Me.buLaenderfreigabe_Click
        AddHandler Me.lvListeOverview.DoubleClick, AddressOf Me.lvListeOverview_DoubleClick
        AddHandler Me.buCopy.Click, AddressOf Me.buCopy_Click
        AddHandler Me.buLoeschen.Click, AddressOf Me.buLoeschen_Click
        AddHandler Me.buEdit.Click, AddressOf Me.buEdit_Click
        AddHandler Me.lvListeImportExport.SelectedIndexChanged, AddressOf Me.lvListeImportExport_SelectedIndexChanged
        AddHandler Me.lvListeCopy.SelectedIndexChanged, AddressOf Me.lvListeCopy_SelectedIndexChanged
        AddHandler Me.lvListeOverview.SelectedIndexChanged, AddressOf Me.lvListeOverview_SelectedIndexChanged
        ' Die Seiten schalten beim Wechsel ihre Bereiche (p_Overview, p_ImportExport, p_Copy, wie beim Kunden- und
        ' PV-Modul-Editor); außerhalb der Übersicht ist Speichern zu sehen und eingeschaltet, wie im Kunden-Editor
        ' (FrmKundendaten.5, p_Overview; der Konstruktor blendet es aus, p_Overview dieser Fassung schaltet nur panBearbeiten).
        AddHandler Me.pOverview.VisibleChanged, AddressOf Me.p_Overview
        AddHandler Me.pImportExport.VisibleChanged, AddressOf Me.p_ImportExport
        AddHandler Me.pCopy.VisibleChanged, AddressOf Me.p_Copy
        AddHandler Me.pOverview.VisibleChanged, Sub(sender As Object, e As System.EventArgs)
                                                    Me.buSave.Visible = Not Me.pOverview.Visible
                                                    Me.buSave.Enabled = Not Me.pOverview.Visible
                                                End Sub

        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1060, 700)
        Me.Name = "FrmWechselrichter"
        Me.ResumeLayout(False)
    End Sub

End Class
