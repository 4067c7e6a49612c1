Namespace GUI.Service
    ''' <summary>
    ''' Designer-Teil der Seite Wirtschaftlichkeit/Finanzierung: die Eingabefelder, Auswahllisten und
    ''' Bereiche, die der Code der übrigen Teile benutzt und die kein anderer Designer-Teil deklariert.
    ''' </summary>
    Partial Class UserWirtschaftlichkeitsFinanzierung
        Inherits Galnelio.UserControl

        Friend WithEvents CHKKreditTilgungDurchSteuerersparnis As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents ComboBoxAbschreibungsdauer As Galnelio.Controls.ComboBoxLanguage
        Friend WithEvents ComboBoxAbschreibungsmethode As Galnelio.Controls.ComboBoxLanguage
        Friend WithEvents ComboBoxEinkommensKoerperschaftssteuer As Galnelio.Controls.ComboBoxLanguage
        Friend WithEvents LabelAbschreibungsdauer As Galnelio.Controls.LabelLanguage
        Friend WithEvents PanelKredite As Galnelio.Controls.Panel
        Friend WithEvents cboAbschreibungsmethode As Galnelio.Controls.ComboBox
        Friend WithEvents cboAnlagenart As Galnelio.Controls.ComboBox
        Friend WithEvents cboBauherrPersonenidentitaet As Galnelio.Controls.ComboBox
        Friend WithEvents cboBundesland As Galnelio.Controls.ComboBox
        Friend WithEvents cboJahr As Galnelio.Controls.ComboBox
        Friend WithEvents cboMonat As Galnelio.Controls.ComboBox
        Friend WithEvents cboProjektzinsenProjektBeginn As Galnelio.Controls.ComboBox
        Friend WithEvents cboReparaturuecklageJahresmonat As Galnelio.Controls.ComboBox
        Friend WithEvents cboSteuerzahler As Galnelio.Controls.ComboBox
        Friend WithEvents chkDisagio As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents chkGewerbesteuer As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents chkSonderAfa As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents chkSonderabschreibung As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents chkUmsatzsteuer As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents chkVorsteuerabzug As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents ctrnumFinanzWirtschaftlichkeitsanlageErtrag As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Friend WithEvents ctrnumUserControlWirtschaftlichkeitsanlageLeistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Friend WithEvents ctrnumVerguetungCentStufe1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Friend WithEvents ctrnumVerguetungCentStufe2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Friend WithEvents ctrnumVerguetungCentStufe3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Friend WithEvents ctrnumVerguetungJahreStufe1 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Friend WithEvents ctrnumVerguetungJahreStufe2 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Friend WithEvents ctrnumVerguetungJahreStufe3 As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Friend WithEvents ctrnumWirtschaftlichkeitsinvestitionenBrutto As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Friend WithEvents ctrnumWirtschaftlichkeitsinvestitionenUmsatzsteuer As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Friend WithEvents ctrnumWirtschaftlichkeitsverguetungeinspeiseverguetungBetrag As Galnelio.Controls.TextBoxDescValueUnitLanguage
        Friend WithEvents labAbschreibungsdauerEinheit As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_grpCreditparams As System.Windows.Forms.Control
        Friend WithEvents nudAbschreibungssatz As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudAufteilungJahr1 As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudAufteilungJahr2 As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudAufteilungJahr3 As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudAufteilungJahr4 As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudAufteilungJahr5 As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudDisagio As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudEigenverbrauchProzent As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudEinkommensteuer As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudHebesatz As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudKoerperschaftsteuer As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudNetzbezugsstromKostensteigerung As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudSoli As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudSteuersatz As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudZinssatz As Galnelio.Controls.NumericUpDown
        Friend WithEvents numEigenverbrauch As Galnelio.Controls.NumericUpDown
        Friend WithEvents numNutzungsdauer As Galnelio.Controls.NumericUpDown
        Friend WithEvents pnlEinspeisung As Galnelio.Controls.Panel
        Friend WithEvents pnlNebenkosten As Galnelio.Controls.Panel
        Friend WithEvents rdbUmsMwstEnthalten As System.Windows.Forms.RadioButton
        Friend WithEvents txtAnschaffung As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtAufteilungJahr1 As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtAufteilungJahr2 As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtAufteilungJahr3 As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtAufteilungJahr4 As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtAufteilungJahr5 As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtAuszahlung As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtDirektvermarktungsabschlag As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtEigenkapitalanteil As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtEigenkapitalrendite As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtEigenverbrauch As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtEigenverbrauchsanteil As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtErtragssteuersatz As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtFixerZinssatz As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtGrundpreis As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtInvest As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtInvestition As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtJahr As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtJahresverbrauch As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtKirchensteuer As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtKreditbetrag As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtKreditsumme As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtLeistung As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtRestanteil As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtSonderAfa As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtSonstige As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtSonstigeKosten As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtSonstigeSteuer As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtSpezifischerErtrag As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtSteueranteil As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtStrompreis As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtUeberschussbeteiligung As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtUmsatzsteuer As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtVerguetungsdauer As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtVerguetungssatz As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtVersicherung As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtWartung As Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents UserWirtschaftlichkeitEigenverbrauch1 As UserWirtschaftlichkeitEigenverbrauch

        ' Die Felder der Ertragsteuern und der Kostenerstattung, die der Code liest und setzt.
        Friend WithEvents GroupBoxErtragsseuern As New Galnelio.Controls.GroupBoxLanguage
        Friend WithEvents ComboBoxErtragsseuern_Rechtsform As New Galnelio.Controls.ComboBoxLanguage
        Friend WithEvents LabelErtragsseuer_Anerkennung_Empfaenger As New Galnelio.Controls.LabelLanguage
        Friend WithEvents NumericUpDownErtragsseuern_MwSt_basis As New Galnelio.Controls.NumericUpDown
        Friend WithEvents NumericUpDownErtragsseuern_MwSt_Betrag As New Galnelio.Controls.NumericUpDown
        Friend WithEvents NumericUpDownErtragsseuern_KStSoli_EmpfanegerErst As New Galnelio.Controls.NumericUpDown
        Friend WithEvents NumericUpDown_Betrag_Netto As New Galnelio.Controls.NumericUpDown
        Friend WithEvents NumericUpDown_Betrag_brutto As New Galnelio.Controls.NumericUpDown
        Friend WithEvents NumericUpDown_Kostenerstattung As New Galnelio.Controls.NumericUpDown
        Friend WithEvents NumericUpDown_Kapitalertrag_Euro_kStpfl_Erstatt As New Galnelio.Controls.NumericUpDown
        Friend WithEvents NumericUpDown_Gewerbesteuer_Euro_kStpfl_Erstatt As New Galnelio.Controls.NumericUpDown
        Friend WithEvents NumericUpDown_Solidaritaetszuschlag_Euro As New Galnelio.Controls.NumericUpDown
        Friend WithEvents NumericUpDown_Kirchensteuer_Euro As New Galnelio.Controls.NumericUpDown
        Friend WithEvents NumericUpDownSatz As New Galnelio.Controls.NumericUpDown
        Friend WithEvents NumericUpDownAnteilFinanzierung As New Galnelio.Controls.NumericUpDown
        Friend WithEvents CheckBoxNK_LeistungsIndex As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents panelEinkommen As New System.Windows.Forms.Panel
        Friend WithEvents panelKoerperschaftssteuer As New System.Windows.Forms.Panel
        Friend WithEvents labelEinkommenZu_versteuerndes As New Galnelio.Controls.LabelLanguage
        Friend WithEvents comboEinkommenZu_versteuerndes As New Galnelio.Controls.ComboBoxLanguage
        Friend WithEvents labelZusatzInvestionskosten As New Galnelio.Controls.LabelLanguage

        ' Die Eingaben der zweiten bis vierten Vergütungsperiode (Jahr, Beginn, Vergütung).
        Friend WithEvents txtJahr2 As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtJahr3 As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents txtJahr4 As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents periode2Von As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents periode3Von As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents VergütungInEuro2 As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents VergütungInEuro3 As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents VergütungInProzent2 As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents VergütungInProzent3 As New Galnelio.Controls.TextBoxMaskedLanguage

        ' Die Eingaben der Sonderabschreibung, die der Code ein- und ausblendet und liest.
        Friend WithEvents LabelSonderabschreibungSatz As New Galnelio.Controls.LabelLanguage
        Friend WithEvents NumericUpDownSonderabschreibungSatz As New Galnelio.Controls.NumericUpDown
        Friend WithEvents LabelSonderabschreibungBetrag As New Galnelio.Controls.LabelLanguage
        Friend WithEvents NumericUpDownSonderabschreibungBetrag As New Galnelio.Controls.NumericUpDown
        Friend WithEvents LabelSonderabschreibungBetragEinheit As New Galnelio.Controls.LabelLanguage
        Friend WithEvents LabelSonderabschreibungJahre As New Galnelio.Controls.LabelLanguage
        Friend WithEvents NumericUpDownSonderabschreibungJahre As New Galnelio.Controls.NumericUpDown
        Friend WithEvents LabelSonderabschreibungJahreEinheit As New Galnelio.Controls.LabelLanguage
        Friend WithEvents LabelSonderabschreibungBeginn As New Galnelio.Controls.LabelLanguage
        Friend WithEvents NumericUpDownSonderabschreibungBeginn As New Galnelio.Controls.NumericUpDown
        Friend WithEvents LabelSonderabschreibungBeginnEinheit As New Galnelio.Controls.LabelLanguage
        Friend WithEvents LabelSonderabschreibungVerteilung As New Galnelio.Controls.LabelLanguage
        Friend WithEvents ComboBoxSonderabschreibungVerteilung As New Galnelio.Controls.ComboBoxLanguage
        Friend WithEvents LabelSonderabschreibungVerteilungInfo As New Galnelio.Controls.LabelLanguage
        Friend WithEvents LabelSonderabschreibungHinweis As New Galnelio.Controls.LabelLanguage
        ' Die Abschreibung und der Steuersatz, deren Zeilen der Code verschiebt.
        Friend WithEvents LabelAbschreibungsart As New Galnelio.Controls.LabelLanguage
        Friend WithEvents ComboBoxAbschreibungsart As New Galnelio.Controls.ComboBoxLanguage
        Friend WithEvents NumericUpDownAbschreibungsdauer As New Galnelio.Controls.NumericUpDown
        Friend WithEvents LabelAbschreibungsdauerEinheit As New Galnelio.Controls.LabelLanguage
        Friend WithEvents LabelRestwert As New Galnelio.Controls.LabelLanguage
        Friend WithEvents NumericUpDownRestwert As New Galnelio.Controls.NumericUpDown
        Friend WithEvents LabelRestwertEinheit As New Galnelio.Controls.LabelLanguage
        Friend WithEvents LabelSteuersatz As New Galnelio.Controls.LabelLanguage
        Friend WithEvents LabelSteuersatzEinheit As New Galnelio.Controls.LabelLanguage
        Friend WithEvents numericEinkommensteuer As New Galnelio.Controls.NumericUpDown
        Friend WithEvents numericHebesatz As New Galnelio.Controls.NumericUpDown
        Friend WithEvents numericMesszahl As New Galnelio.Controls.NumericUpDown
        ' Die Summen der Finanzierung (Investition, Eigen- und Fremdkapital, Rendite).
        Friend WithEvents GroupBoxInvestition As New Galnelio.Controls.GroupBoxLanguage
        Friend WithEvents GroupBoxFinanzierung As New Galnelio.Controls.GroupBoxLanguage
        Friend WithEvents textInvestitionssumme As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents textReduzierteInvestition As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents textEigenkapital As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents textFremdkapital As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents textrestEK As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents textYieldBruttoYield As New Galnelio.Controls.TextBoxMaskedLanguage
        ' Die Ertragsprognose bei Eigenverbrauch.
        Friend WithEvents tbErtraegeDirekt As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents labErtragsprognosePMA As New Galnelio.Controls.LabelLanguage

        ' Die Felder der Fremd- und Eigenkapitalanteile, der Umsatzsteuer, der Steuerprüfung und der Hinweise, die der Code liest, setzt und ein- und ausblendet.
        Friend WithEvents LabelEN_Kapital As New Galnelio.Controls.LabelLanguage
        Friend WithEvents LabelNK_MWStNr As New Galnelio.Controls.LabelLanguage
        Friend WithEvents TextBoxNK_MWStNr As New Galnelio.Controls.TextBoxMaskedLanguage
        Friend WithEvents LabelNK_Steuermert As New Galnelio.Controls.LabelLanguage
        Friend WithEvents CheckBoxAnerkennungEmpfaenger As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents NudUmsatzsteuersatz As New Galnelio.Controls.NumericUpDown
        Friend WithEvents ctrcmbwirtschaftlichkeitinvestitionenUmsatzsteuer As New Galnelio.Controls.TextBoxDescValueUnitLanguage
        Friend WithEvents checkRestFremdkapital As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents checkSteuern As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents comboRechtsform As New Galnelio.Controls.ComboBoxLanguage
        Friend WithEvents cbEigenverbrauch As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents labWartungenPMA As New Galnelio.Controls.LabelLanguage
        Friend WithEvents lbZusatzrenditeZumEEG_AfA_Neu2009 As New Galnelio.Controls.LabelLanguage
    End Class
End Namespace
