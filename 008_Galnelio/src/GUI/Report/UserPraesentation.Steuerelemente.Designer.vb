Namespace GUI.Report
    ''' <summary>
    ''' Designer-Teil der Seite Präsentation (Druckauswahl): die Steuerelemente, die der Code der übrigen
    ''' Teile benutzt und die kein anderer Designer-Teil deklariert — je Ausdruckseite ihr Auswahlkästchen
    ''' (m_gr*), ihre Beschriftung (m_lbl*) und ihre Anzahl (nud*), die Bereiche der Seite und die
    ''' Auswahlkästchen der Zusatzausdrucke.
    ''' </summary>
    Partial Class UserPraesentation
        Inherits Galnelio.UserControl

        Friend WithEvents cbAngebot As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbDachzeichnung As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbTestausdruck As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbPreisliste As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbStueckliste As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbWirtschaftlichkeit As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbStatik As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbVerschattung As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbLastberechnung As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbBallastberechnung As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbWetterdaten As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbDachNotizen As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbAngebotstext As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbEndrechnung As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grZusammenfassung As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grObrotorAbheben As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grAbheben As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grDruckeIPadDatenUebersicht As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grAuslegungsdatenuebersicht As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrDachzeichnungStrngvrschltg As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grSchaltPlan As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grACAnschlussplan As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grElektronischeInformationen As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grElektronischesDiagramm As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrDachzeichnungPVGenerator As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrDachzeichnungBmsGestell As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrDachzeichnungVbs As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grInfoblock As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrDachzeichnungBemassungInnen As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrDachzeichnungBemassung As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrBmsstGestellMitAnschlusselementen As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrBmsstGestell As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grALUGrid As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrFixZ As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grStuecklisteMaterialliste As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grStuecklisteMitPreise As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrWirtschaftlichkeitEingabeprotokoll As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrWirtschaftlichkeitFinnzplan As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrWirtschaftlichkeitLiquiditaetsplan As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrWirtschaftlichkeitErfolgsrechnung As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_GrWirtschaftlichkeitAmortisationsdiagramm As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_ErtragsminderungstabelleTrafo As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grAntragBundesnetzagentur As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grEigeneSeiten As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grAkkuDiagramme As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grNSRUEberpruefung As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_grWeitereSeiten As Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents m_lblZusammenfassung As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblIPadDatenUebersicht As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblAuslegungsdatenuebersicht As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblStrangverschaltung As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblSchaltPlan As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblACAnschlussplan As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblElektronischeInformationen As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblElektronischesDiagramm As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblPVGenerator As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblGestellsystem As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblVerschattung As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblInfobloecke As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblBemassungInnen As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblBemassungAussen As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblAussenabmessungen As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblKettenmass As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblALUGrid As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblFixZ As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblWeitereSeiten As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblMaterialliste As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblEingabeprotokoll As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblFinanzplan As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblLiquiditaetsplan As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblErfolgsrechnung As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblAmortisationsdiagramm As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblErtragsminderung As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblAntragBundesnetzagentur As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblEigeneSeiten As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblAkkuDiagramme As Galnelio.Controls.LabelLanguage
        Friend WithEvents m_lblNSRUEberpruefung As Galnelio.Controls.LabelLanguage
        Friend WithEvents lblDatumstyp As Galnelio.Controls.LabelLanguage
        Friend WithEvents lblStatus As Galnelio.Controls.LabelLanguage
        Friend WithEvents lblDachzeichnungPVGeneratorFarbe As Galnelio.Controls.LabelLanguage
        Friend WithEvents tabUserAufGrundriss As Galnelio.Controls.Panel
        Friend WithEvents pnlDatumstyp As Galnelio.Controls.Panel
        Friend WithEvents pnlOptionaleAusdrucke As Galnelio.Controls.Panel
        Friend WithEvents pnlAusdruckeOptional As Galnelio.Controls.Panel
        Friend WithEvents pnlDetailBereich As Galnelio.Controls.Panel
        Friend WithEvents pnlDruckAktionen As Galnelio.Controls.Panel
        Friend WithEvents pnlExemplare As Galnelio.Controls.Panel
        Friend WithEvents pnlVorschau As Galnelio.Controls.Panel
        Friend WithEvents pnlVersand As Galnelio.Controls.Panel
        Friend WithEvents pnlDachzeichnungPVGenerator As Galnelio.Controls.Panel
        Friend WithEvents nudIPadProjektdaten As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudProjektuebersicht As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudAuslegungInfo As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudDachzeichnungStrangverschaltung As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudElektronischeInformation As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudElDiagramm As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudDCSchaltPlan As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudACAnschlussplan As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudeDachzeichnungPVGenerator As Galnelio.Controls.NumericUpDown
        Friend WithEvents nudeDachzeichnungGestellsystem As Galnelio.Controls.NumericUpDown
        Friend WithEvents drpDachzeichnungPVGeneratorFarbe As Galnelio.Controls.ComboBox
        Friend WithEvents picDachzeichnungPVGeneratorFarbe As Galnelio.Controls.PictureBox

        ' Die Auswahlkästchen und Seiten der mehrseitigen Präsentation (Teil 4).
        Friend WithEvents CheckBoxAnlagenuebersicht As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxAnschreiben As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxBauantrag As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxBelegungsplan As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxDachansicht As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxDachdetails As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxDatenschutz As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxDeckblatt As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxGebaeudeansicht As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxHorizont As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxInhaltsverzeichnis As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxKomponenten As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxKonfigurationszeichnung As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxLayoutMontageplan As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxModulfeld As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxNetzverteiler As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxProduktbeschreibung As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxProduktraumerklärung As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxProjektbeschreibung As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxProjektdaten As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxSonnenstand As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxStatik As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxVerschattung As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxVerschattungTabelle As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxVerschattungsanalyse As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxWirtschaftlichkeit As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents CheckBoxWirtschaftlichkeitPrivatkunde As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents checkBoxLageplan As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents PageAbspann As New Galnelio.Controls.Panel
        Friend WithEvents page1Belegplan As New Galnelio.Controls.Panel
        Friend WithEvents page7Wirtschaftlichkeit As New Galnelio.Controls.Panel
        Friend WithEvents page8Haftungsausschluss As New Galnelio.Controls.Panel
        Friend WithEvents pageAnforderungenRaumhoehe As New Galnelio.Controls.Panel
        Friend WithEvents pageBaubeginn As New Galnelio.Controls.Panel
        Friend WithEvents pageEinleitung As New Galnelio.Controls.Panel
        Friend WithEvents pageEnvironment As New Galnelio.Controls.Panel
        Friend WithEvents pageFaqFinanzierung As New Galnelio.Controls.Panel
        Friend WithEvents pageFlachdachtraufe As New Galnelio.Controls.Panel
        Friend WithEvents pageGereicht As New Galnelio.Controls.Panel
        Friend WithEvents pageImpressum As New Galnelio.Controls.Panel
        Friend WithEvents pageKreditzinsen As New Galnelio.Controls.Panel
        Friend WithEvents pageMaterialliste As New Galnelio.Controls.Panel
        Friend WithEvents pageModulflaechenbrandklasse As New Galnelio.Controls.Panel
        Friend WithEvents pageMonetaerenErtrag As New Galnelio.Controls.Panel
        Friend WithEvents pageMontageplanMehrseitig As New Galnelio.Controls.Panel
        Friend WithEvents pagePlaeneVorlagen As New Galnelio.Controls.Panel
        Friend WithEvents pagePraesentationDes As New Galnelio.Controls.Panel
        Friend WithEvents pageProduktdaten As New Galnelio.Controls.Panel
        Friend WithEvents pageRente As New Galnelio.Controls.Panel
        Friend WithEvents pageStrukturdetails As New Galnelio.Controls.Panel
        Friend WithEvents pageTagesgang As New Galnelio.Controls.Panel
        Friend WithEvents pageTechnik As New Galnelio.Controls.Panel
        Friend WithEvents pageTechnikRaumhoehe As New Galnelio.Controls.Panel
        Friend WithEvents pageTechnischeUeberschreibungen As New Galnelio.Controls.Panel
        Friend WithEvents pageTitelblatt As New Galnelio.Controls.Panel
        Friend WithEvents pageVerschattung As New Galnelio.Controls.Panel
        Friend WithEvents pageVertrag As New Galnelio.Controls.Panel
        Friend WithEvents pageVertragswerk As New Galnelio.Controls.Panel
        Friend WithEvents pageWirtschaftlichkeitBesondererAusbauOhneEEG As New Galnelio.Controls.Panel

        ' Die Auswahlkästchen der Mappen-Vorauswahl (Teil 6), die Anzeige der Auswahl und ihre Bereiche.
        Friend WithEvents checkKostenplan As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents checkOffe As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents check_Ertragsberechnung As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents checkKWR As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents check_Enersure As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents checkLageplan As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents checkAngebot As New Galnelio.Controls.CheckBoxLanguage
        ' Die Baustellenmappe als Ausdruck (die Vorauswahl checkBaustellenmappe() trägt denselben Namen, daher Druck).
        Friend WithEvents checkBaustellenMappeDruck As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents checkZERT_NL As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents checkZertVersElement As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents checkZertifikat As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cbxPräsentation As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents chkAnsprechpartner As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents check_ÜberblickBatterie As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents cB_LieferscheinBaumarkt As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents chk_Anwendungsbedingungen As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents checkEigeneAusdruckseite As New Galnelio.Controls.CheckBoxLanguage
        Friend WithEvents labelSelected As New Galnelio.Controls.LabelLanguage
        Friend WithEvents panelAuswahl As New Galnelio.Controls.Panel
        Friend WithEvents pnlKunde As New Galnelio.Controls.Panel
        ' Der Bereich der Gebäudedetails der mehrseitigen Präsentation (Teil 4).
        Friend WithEvents nodeGebaeudedetails As New Galnelio.Controls.Panel

        ''' <summary>
        ''' Legt die Steuerelemente der Seite an (kein Designer-Teil tat es, setAktiv und das Laden liefen auf Nothing):
        ''' jedes deklarierte in seiner schlichtesten Form; sichtbar stehen die Ausdruckseiten der Bereiche Auslegung,
        ''' Dachzeichnung, Stückliste und Wirtschaftlichkeit mit ihren Handlern, die drei Druckknöpfe und die Knöpfe der
        ''' Dachnotizen, der eigenen Seiten und des Angebotstexts.
        ''' </summary>
        Private Sub InitializeComponent()
            Me.Panel1 = New Galnelio.Controls.PanelWithPictureBox()
            Me.btnBuildAngebotsAusdruck = New Galnelio.Controls.ButtonLanguage()
            Me.btnHelp_Export_Ertrag_ALVAVEL = New Galnelio.Controls.ButtonLanguage()
            Me.buAngebotstext = New Galnelio.Controls.ButtonLanguage()
            Me.buDachNotiz = New Galnelio.Controls.ButtonLanguage()
            Me.buEigeneAusdruckseite = New Galnelio.Controls.ButtonLanguage()
            Me.buErweiterungen = New Galnelio.Controls.ButtonLanguage()
            Me.buPrint = New Galnelio.Controls.ButtonLanguage()
            Me.buPrintPreview = New Galnelio.Controls.ButtonLanguage()
            Me.buPrintToPdf = New Galnelio.Controls.ButtonLanguage()
            Me.buShowHideOptionaleAusdrucke = New Galnelio.Controls.ButtonLanguage()
            Me.buZeitschritteExport = New Galnelio.Controls.ButtonLanguage()
            Me.cbACAnschlussplan = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbAkkuDiagramme = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbAngebot = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbAngebotstext = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbAntragBundesnetzagentur = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbAuslegungInfo = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbBallastberechnung = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDCSchaltPlan = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachNotizen = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnung = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungALUGrid = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungAbheben = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungBemassung = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungBemassungAussen = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungBemassungInnen = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungBemassungKettenmass = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungFixZ = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungGestellsystem = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungInfobloecke = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungObrotorAbheben = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungPVGenerator = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungVerschattung = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbDachzeichnungZenlalioInfo = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbEEGundNSRUEberpruefung = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbEigeneSeiten = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbElektronischeInformationen = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbElektronischesDiagramm = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbEndrechnung = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbErtragsminderung = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbIPadProjektdatenUebersicht = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbLastberechnung = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbPreisliste = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbProjektUebersicht = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbStatik = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbStrangverschaltung = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbStueckliste = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbStuecklisteAngebotsschreiben = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbStuecklisteMaterialliste = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbStuecklisteMateriallisteMitPreise = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbTestausdruck = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbVerschattung = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbWetterdaten = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbWirtschaftlichkeit = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbWirtschaftlichkeitDiagramme = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbWirtschaftlichkeitEingabeprotokoll = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbWirtschaftlichkeitErfolgsplan = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbWirtschaftlichkeitFinanzplan = New Galnelio.Controls.CheckBoxLanguage()
            Me.cbWirtschaftlichkeitLiqiditaetsplan = New Galnelio.Controls.CheckBoxLanguage()
            Me.comboAuswahl = New Galnelio.Controls.ComboBoxLanguage()
            Me.comboDatum = New Galnelio.Controls.ComboBoxLanguage()
            Me.comboExportErtragJahrAnzahl = New Galnelio.Controls.ComboBox()
            Me.comboExportErtragJahrStart = New Galnelio.Controls.ComboBox()
            Me.drpDachzeichnungPVGeneratorFarbe = New Galnelio.Controls.ComboBox()
            Me.grpAuslegung = New Galnelio.Controls.GroupBoxLanguage()
            Me.grpOptionale = New Galnelio.Controls.GroupBoxLanguage()
            Me.grpPVGenerator = New Galnelio.Controls.GroupBoxLanguage()
            Me.grpPraesentation = New Galnelio.Controls.GroupBoxLanguage()
            Me.grpStueckliste = New Galnelio.Controls.GroupBoxLanguage()
            Me.grpWeitereAusdrucke = New Galnelio.Controls.GroupBoxLanguage()
            Me.grpWirtschaftlichkeit = New Galnelio.Controls.GroupBoxLanguage()
            Me.grpZeichnungen = New Galnelio.Controls.GroupBoxLanguage()
            Me.grpZusammenfassung = New Galnelio.Controls.GroupBoxLanguage()
            Me.labAuswahlTitel = New Galnelio.Controls.LabelLanguage()
            Me.labDatum = New Galnelio.Controls.LabelLanguage()
            Me.lblDachzeichnungPVGeneratorFarbe = New Galnelio.Controls.LabelLanguage()
            Me.lblDatumstyp = New Galnelio.Controls.LabelLanguage()
            Me.lblStatus = New Galnelio.Controls.LabelLanguage()
            Me.m_grWeitereSeiten = New Galnelio.Controls.CheckBoxLanguage()
            Me.m_lblACAnschlussplan = New Galnelio.Controls.LabelLanguage()
            Me.m_lblALUGrid = New Galnelio.Controls.LabelLanguage()
            Me.m_lblAkkuDiagramme = New Galnelio.Controls.LabelLanguage()
            Me.m_lblAmortisationsdiagramm = New Galnelio.Controls.LabelLanguage()
            Me.m_lblAntragBundesnetzagentur = New Galnelio.Controls.LabelLanguage()
            Me.m_lblAuslegungsdatenuebersicht = New Galnelio.Controls.LabelLanguage()
            Me.m_lblAussenabmessungen = New Galnelio.Controls.LabelLanguage()
            Me.m_lblBemassungAussen = New Galnelio.Controls.LabelLanguage()
            Me.m_lblBemassungInnen = New Galnelio.Controls.LabelLanguage()
            Me.m_lblEigeneSeiten = New Galnelio.Controls.LabelLanguage()
            Me.m_lblEingabeprotokoll = New Galnelio.Controls.LabelLanguage()
            Me.m_lblElektronischeInformationen = New Galnelio.Controls.LabelLanguage()
            Me.m_lblElektronischesDiagramm = New Galnelio.Controls.LabelLanguage()
            Me.m_lblErfolgsrechnung = New Galnelio.Controls.LabelLanguage()
            Me.m_lblErtragsminderung = New Galnelio.Controls.LabelLanguage()
            Me.m_lblFinanzplan = New Galnelio.Controls.LabelLanguage()
            Me.m_lblFixZ = New Galnelio.Controls.LabelLanguage()
            Me.m_lblGestellsystem = New Galnelio.Controls.LabelLanguage()
            Me.m_lblIPadDatenUebersicht = New Galnelio.Controls.LabelLanguage()
            Me.m_lblInfobloecke = New Galnelio.Controls.LabelLanguage()
            Me.m_lblKettenmass = New Galnelio.Controls.LabelLanguage()
            Me.m_lblLiquiditaetsplan = New Galnelio.Controls.LabelLanguage()
            Me.m_lblMaterialliste = New Galnelio.Controls.LabelLanguage()
            Me.m_lblNSRUEberpruefung = New Galnelio.Controls.LabelLanguage()
            Me.m_lblPVGenerator = New Galnelio.Controls.LabelLanguage()
            Me.m_lblSchaltPlan = New Galnelio.Controls.LabelLanguage()
            Me.m_lblStrangverschaltung = New Galnelio.Controls.LabelLanguage()
            Me.m_lblVerschattung = New Galnelio.Controls.LabelLanguage()
            Me.m_lblWeitereSeiten = New Galnelio.Controls.LabelLanguage()
            Me.m_lblZusammenfassung = New Galnelio.Controls.LabelLanguage()
            Me.nudACAnschlussplan = New Galnelio.Controls.NumericUpDown()
            Me.nudAuslegungInfo = New Galnelio.Controls.NumericUpDown()
            Me.nudDCSchaltPlan = New Galnelio.Controls.NumericUpDown()
            Me.nudDachzeichnungStrangverschaltung = New Galnelio.Controls.NumericUpDown()
            Me.nudElDiagramm = New Galnelio.Controls.NumericUpDown()
            Me.nudElektronischeInformation = New Galnelio.Controls.NumericUpDown()
            Me.nudIPadProjektdaten = New Galnelio.Controls.NumericUpDown()
            Me.nudProjektuebersicht = New Galnelio.Controls.NumericUpDown()
            Me.nudeDachzeichnungGestellsystem = New Galnelio.Controls.NumericUpDown()
            Me.nudeDachzeichnungPVGenerator = New Galnelio.Controls.NumericUpDown()
            Me.numACAnschlussplan = New Galnelio.Controls.NumericUpDown()
            Me.numAkkuDiagramme = New Galnelio.Controls.NumericUpDown()
            Me.numAntragBundesnetzagentur = New Galnelio.Controls.NumericUpDown()
            Me.numAuslegungInfo = New Galnelio.Controls.NumericUpDown()
            Me.numDCSchaltPlan = New Galnelio.Controls.NumericUpDown()
            Me.numDachzeichnungALUGrid = New Galnelio.Controls.NumericUpDown()
            Me.numDachzeichnungBemassung = New Galnelio.Controls.NumericUpDown()
            Me.numDachzeichnungBemassungAussen = New Galnelio.Controls.NumericUpDown()
            Me.numDachzeichnungBemassungInnen = New Galnelio.Controls.NumericUpDown()
            Me.numDachzeichnungBemassungKettenmass = New Galnelio.Controls.NumericUpDown()
            Me.numDachzeichnungFixZ = New Galnelio.Controls.NumericUpDown()
            Me.numDachzeichnungGestellsystem = New Galnelio.Controls.NumericUpDown()
            Me.numDachzeichnungInfobloecke = New Galnelio.Controls.NumericUpDown()
            Me.numDachzeichnungPVGenerator = New Galnelio.Controls.NumericUpDown()
            Me.numDachzeichnungVerschattung = New Galnelio.Controls.NumericUpDown()
            Me.numDachzeichnungZenlalioInfo = New Galnelio.Controls.NumericUpDown()
            Me.numEEGundNSRUEberpruefung = New Galnelio.Controls.NumericUpDown()
            Me.numEigeneSeiten = New Galnelio.Controls.NumericUpDown()
            Me.numElektronischeInformationen = New Galnelio.Controls.NumericUpDown()
            Me.numElektronischesDiagramm = New Galnelio.Controls.NumericUpDown()
            Me.numErtragsminderung = New Galnelio.Controls.NumericUpDown()
            Me.numIPadProjektdatenUebersicht = New Galnelio.Controls.NumericUpDown()
            Me.numProjektUebersicht = New Galnelio.Controls.NumericUpDown()
            Me.numStrangverschaltung = New Galnelio.Controls.NumericUpDown()
            Me.numStuecklisteMaterialliste = New Galnelio.Controls.NumericUpDown()
            Me.numStuecklisteMateriallisteMitPreise = New Galnelio.Controls.NumericUpDown()
            Me.numWirtschaftlichkeitDiagramme = New Galnelio.Controls.NumericUpDown()
            Me.numWirtschaftlichkeitEingabeprotokoll = New Galnelio.Controls.NumericUpDown()
            Me.numWirtschaftlichkeitErfolgsplan = New Galnelio.Controls.NumericUpDown()
            Me.numWirtschaftlichkeitFinanzplan = New Galnelio.Controls.NumericUpDown()
            Me.numWirtschaftlichkeitLiqiditaetsplan = New Galnelio.Controls.NumericUpDown()
            Me.picDachzeichnungPVGeneratorFarbe = New Galnelio.Controls.PictureBox()
            Me.pnlAusdruckeOptional = New Galnelio.Controls.Panel()
            Me.pnlDachzeichnungPVGenerator = New Galnelio.Controls.Panel()
            Me.pnlDatumstyp = New Galnelio.Controls.Panel()
            Me.pnlDetailBereich = New Galnelio.Controls.Panel()
            Me.pnlDruckAktionen = New Galnelio.Controls.Panel()
            Me.pnlExemplare = New Galnelio.Controls.Panel()
            Me.pnlOptionaleAusdrucke = New Galnelio.Controls.Panel()
            Me.pnlVersand = New Galnelio.Controls.Panel()
            Me.pnlVorschau = New Galnelio.Controls.Panel()
            Me.tabUserAufGrundriss = New Galnelio.Controls.Panel()

            ' Die Auswahlkästchen, unter deren Namen das Laden (schreibeWerteAufGui) die gespeicherte Auswahl setzt, sind
            ' dieselben wie die, deren Handler (.7-.9) die Auswahl melden: je Ausdruckseite ein Kästchen.
            Me.m_grZusammenfassung = Me.cbProjektUebersicht
            Me.m_grDruckeIPadDatenUebersicht = Me.cbIPadProjektdatenUebersicht
            Me.m_grAuslegungsdatenuebersicht = Me.cbAuslegungInfo
            Me.m_GrDachzeichnungStrngvrschltg = Me.cbStrangverschaltung
            Me.m_grSchaltPlan = Me.cbDCSchaltPlan
            Me.m_grACAnschlussplan = Me.cbACAnschlussplan
            Me.m_grElektronischeInformationen = Me.cbElektronischeInformationen
            Me.m_grElektronischesDiagramm = Me.cbElektronischesDiagramm
            Me.m_GrDachzeichnungPVGenerator = Me.cbDachzeichnungPVGenerator
            Me.m_GrDachzeichnungBmsGestell = Me.cbDachzeichnungGestellsystem
            Me.m_GrDachzeichnungVbs = Me.cbDachzeichnungVerschattung
            Me.m_grInfoblock = Me.cbDachzeichnungInfobloecke
            Me.m_GrDachzeichnungBemassungInnen = Me.cbDachzeichnungBemassungInnen
            Me.m_GrDachzeichnungBemassung = Me.cbDachzeichnungBemassungAussen
            Me.m_GrBmsstGestellMitAnschlusselementen = Me.cbDachzeichnungBemassung
            Me.m_GrBmsstGestell = Me.cbDachzeichnungBemassungKettenmass
            Me.m_grALUGrid = Me.cbDachzeichnungALUGrid
            Me.m_GrFixZ = Me.cbDachzeichnungFixZ
            Me.m_grObrotorAbheben = Me.cbDachzeichnungObrotorAbheben
            Me.m_grAbheben = Me.cbDachzeichnungAbheben
            Me.m_grStuecklisteMaterialliste = Me.cbStuecklisteMaterialliste
            Me.m_grStuecklisteMitPreise = Me.cbStuecklisteMateriallisteMitPreise
            Me.m_GrWirtschaftlichkeitEingabeprotokoll = Me.cbWirtschaftlichkeitEingabeprotokoll
            Me.m_GrWirtschaftlichkeitFinnzplan = Me.cbWirtschaftlichkeitFinanzplan
            Me.m_GrWirtschaftlichkeitLiquiditaetsplan = Me.cbWirtschaftlichkeitLiqiditaetsplan
            Me.m_GrWirtschaftlichkeitErfolgsrechnung = Me.cbWirtschaftlichkeitErfolgsplan
            Me.m_GrWirtschaftlichkeitAmortisationsdiagramm = Me.cbWirtschaftlichkeitDiagramme
            Me.m_ErtragsminderungstabelleTrafo = Me.cbErtragsminderung
            Me.m_grAntragBundesnetzagentur = Me.cbAntragBundesnetzagentur
            Me.m_grEigeneSeiten = Me.cbEigeneSeiten
            Me.m_grAkkuDiagramme = Me.cbAkkuDiagramme
            Me.m_grNSRUEberpruefung = Me.cbEEGundNSRUEberpruefung
            ' Je Ausdruckseite ihre Anzahl: die Handler der Kästchen nehmen auch sie (NumericUpDown als Sender) und legen
            ' die Anzahl in dictAnzahlen ab, das die Druckknöpfe dem Druck übergeben; jede beginnt mit 1, so hält es eine
            ' Anzahl je Seite (die Bereiche lesen sie ungeprüft, ohne sie brach der Druck ab).
            Me.legeAnzahlAn(Me.nudIPadProjektdaten, AddressOf cbIPadProjektdatenUebersicht_CheckedChanged)
            Me.legeAnzahlAn(Me.nudProjektuebersicht, AddressOf cbProjektUebersicht_CheckedChanged)
            Me.legeAnzahlAn(Me.nudAuslegungInfo, AddressOf cbAuslegungInfo_CheckedChanged)
            Me.legeAnzahlAn(Me.nudDachzeichnungStrangverschaltung, AddressOf cbStrangverschaltung_CheckedChanged)
            Me.legeAnzahlAn(Me.nudElektronischeInformation, AddressOf cbElektronischeInformationen_CheckedChanged)
            Me.legeAnzahlAn(Me.nudElDiagramm, AddressOf cbElektronischesDiagramm_CheckedChanged)
            Me.legeAnzahlAn(Me.nudDCSchaltPlan, AddressOf cbDCSchaltPlan_CheckedChanged)
            Me.legeAnzahlAn(Me.nudACAnschlussplan, AddressOf cbACAnschlussplan_CheckedChanged)
            Me.legeAnzahlAn(Me.nudeDachzeichnungPVGenerator, AddressOf cbDruckeDachzeichnungPVGenerator_CheckedChanged)
            Me.legeAnzahlAn(Me.nudeDachzeichnungGestellsystem, AddressOf cbDachzeichnungGestellsystem_CheckedChanged)
            Me.legeAnzahlAn(Me.numDachzeichnungVerschattung, AddressOf cbDachzeichnungVerschattung_CheckedChanged)
            Me.legeAnzahlAn(Me.numDachzeichnungInfobloecke, AddressOf cbDachzeichnungInfobloecke_CheckedChanged)
            Me.legeAnzahlAn(Me.numDachzeichnungBemassungInnen, AddressOf cbDachzeichnungBemassungInnen_CheckedChanged)
            Me.legeAnzahlAn(Me.numDachzeichnungBemassungAussen, AddressOf cbBemassungAussen_CheckedChanged)
            Me.legeAnzahlAn(Me.numDachzeichnungBemassung, AddressOf cbBemassung_CheckedChanged)
            Me.legeAnzahlAn(Me.numDachzeichnungBemassungKettenmass, AddressOf cbDachzeichnungBemassungRelativAussen_CheckedChanged)
            Me.legeAnzahlAn(Me.numDachzeichnungALUGrid, AddressOf cbALUGrid_CheckedChanged)
            Me.legeAnzahlAn(Me.numDachzeichnungFixZ, AddressOf cbFixZ_CheckedChanged)
            Me.legeAnzahlAn(Me.numDachzeichnungZenlalioInfo, AddressOf cbDachzeichnungZenlalioInfo_CheckedChanged)
            Me.legeAnzahlAn(Me.numStuecklisteMaterialliste, AddressOf cbStuecklisteMaterialliste_CheckedChanged)
            Me.legeAnzahlAn(Me.numStuecklisteMateriallisteMitPreise, AddressOf cbStuecklisteMateriallisteMitPreise_CheckedChanged)
            Me.legeAnzahlAn(Me.numWirtschaftlichkeitEingabeprotokoll, AddressOf cbWirtschaftlichkeitEingabeprotokoll_CheckedChanged)
            Me.legeAnzahlAn(Me.numWirtschaftlichkeitFinanzplan, AddressOf cbWirtschaftlichkeitFinanzplan_CheckedChanged)
            Me.legeAnzahlAn(Me.numWirtschaftlichkeitLiqiditaetsplan, AddressOf cbWirtschaftlichkeitLiqiditaetsplan_CheckedChanged)
            Me.legeAnzahlAn(Me.numWirtschaftlichkeitErfolgsplan, AddressOf cbWirtschaftlichkeitErfolgsplan_CheckedChanged)
            Me.legeAnzahlAn(Me.numWirtschaftlichkeitDiagramme, AddressOf cbWirtschaftlichkeitDiagramme_CheckedChanged)
            Me.legeAnzahlAn(Me.numErtragsminderung, AddressOf cbErtragsminderung_CheckedChanged)
            Me.legeAnzahlAn(Me.numAntragBundesnetzagentur, AddressOf cbAntragBundesnetzagentur_CheckedChanged)
            Me.legeAnzahlAn(Me.numEigeneSeiten, AddressOf checkEigeneSeiten)
            Me.legeAnzahlAn(Me.numAkkuDiagramme, AddressOf cbAkkuDiagramme_CheckedChanged)
            Me.legeAnzahlAn(Me.numEEGundNSRUEberpruefung, AddressOf cbEEGundNSRUEberpruefung_CheckedChanged)

            ' Die Seite: oben die Druckknöpfe, darunter die Auswahl der Ausdruckseiten, je Bereich ein Rahmen mit seinen
            ' Kästchen (gezählt werden die Kästchen in den Rahmen auf panelAuswahl, getAnzahlCheckedCheckboxen).
            Me.SuspendLayout()
            Me.panelAuswahl.Dock = DockStyle.Fill
            Me.panelAuswahl.AutoScroll = True
            Me.pnlDruckAktionen.Dock = DockStyle.Top
            Me.pnlDruckAktionen.Height = 74
            Me.legeBereichAn(Me.grpAuslegung, "grpAuslegung", "Auslegung", 10, 121)
            Me.legeAuswahlAn(Me.grpAuslegung, Me.cbAuslegungInfo, "cbAuslegungInfo", "Auslegung", 20, AddressOf cbAuslegungInfo_CheckedChanged)
            Me.legeAuswahlAn(Me.grpAuslegung, Me.cbStrangverschaltung, "cbStrangverschaltung", "Dachzeichnung Strangverschaltung", 44, AddressOf cbStrangverschaltung_CheckedChanged)
            Me.legeAuswahlAn(Me.grpAuslegung, Me.cbDCSchaltPlan, "cbDCSchaltPlan", "DC-Schaltplan", 68, AddressOf cbDCSchaltPlan_CheckedChanged)
            Me.legeAuswahlAn(Me.grpAuslegung, Me.cbACAnschlussplan, "cbACAnschlussplan", "AC-Anschlussplan", 92, AddressOf cbACAnschlussplan_CheckedChanged)
            Me.legeBereichAn(Me.grpPVGenerator, "grpPVGenerator", "Dachzeichnung", 141, 217)
            Me.legeAuswahlAn(Me.grpPVGenerator, Me.cbDachzeichnungPVGenerator, "cbDachzeichnungPVGenerator", "PV-Generator", 20, AddressOf cbDruckeDachzeichnungPVGenerator_CheckedChanged)
            Me.legeAuswahlAn(Me.grpPVGenerator, Me.cbDachzeichnungGestellsystem, "cbDachzeichnungGestellsystem", "Gestellsystem", 44, AddressOf cbDachzeichnungGestellsystem_CheckedChanged)
            Me.legeAuswahlAn(Me.grpPVGenerator, Me.cbDachzeichnungVerschattung, "cbDachzeichnungVerschattung", "Verschattung", 68, AddressOf cbDachzeichnungVerschattung_CheckedChanged)
            Me.legeAuswahlAn(Me.grpPVGenerator, Me.cbDachzeichnungInfobloecke, "cbDachzeichnungInfobloecke", "Infoblöcke", 92, AddressOf cbDachzeichnungInfobloecke_CheckedChanged)
            Me.legeAuswahlAn(Me.grpPVGenerator, Me.cbDachzeichnungBemassungInnen, "cbDachzeichnungBemassungInnen", "Bemaßung innen", 116, AddressOf cbDachzeichnungBemassungInnen_CheckedChanged)
            Me.legeAuswahlAn(Me.grpPVGenerator, Me.cbDachzeichnungBemassungAussen, "cbDachzeichnungBemassungAussen", "Bemaßung außen", 140, AddressOf cbBemassungAussen_CheckedChanged)
            Me.legeAuswahlAn(Me.grpPVGenerator, Me.cbDachzeichnungBemassung, "cbDachzeichnungBemassung", "Außenabmessungen", 164, AddressOf cbBemassung_CheckedChanged)
            Me.legeAuswahlAn(Me.grpPVGenerator, Me.cbDachzeichnungBemassungKettenmass, "cbDachzeichnungBemassungKettenmass", "Kettenmaß", 188, AddressOf cbDachzeichnungBemassungRelativAussen_CheckedChanged)
            Me.legeBereichAn(Me.grpStueckliste, "grpStueckliste", "Stückliste", 368, 73)
            Me.legeAuswahlAn(Me.grpStueckliste, Me.cbStuecklisteMaterialliste, "cbStuecklisteMaterialliste", "Materialliste", 20, AddressOf cbStuecklisteMaterialliste_CheckedChanged)
            Me.legeAuswahlAn(Me.grpStueckliste, Me.cbStuecklisteMateriallisteMitPreise, "cbStuecklisteMateriallisteMitPreise", "Materialliste mit Preisen", 44, AddressOf cbStuecklisteMateriallisteMitPreise_CheckedChanged)
            Me.legeBereichAn(Me.grpWirtschaftlichkeit, "grpWirtschaftlichkeit", "Wirtschaftlichkeit", 451, 145)
            Me.legeAuswahlAn(Me.grpWirtschaftlichkeit, Me.cbWirtschaftlichkeitEingabeprotokoll, "cbWirtschaftlichkeitEingabeprotokoll", "Eingabeprotokoll", 20, AddressOf cbWirtschaftlichkeitEingabeprotokoll_CheckedChanged)
            Me.legeAuswahlAn(Me.grpWirtschaftlichkeit, Me.cbWirtschaftlichkeitFinanzplan, "cbWirtschaftlichkeitFinanzplan", "Finanzplan", 44, AddressOf cbWirtschaftlichkeitFinanzplan_CheckedChanged)
            Me.legeAuswahlAn(Me.grpWirtschaftlichkeit, Me.cbWirtschaftlichkeitLiqiditaetsplan, "cbWirtschaftlichkeitLiqiditaetsplan", "Liquiditätsplan", 68, AddressOf cbWirtschaftlichkeitLiqiditaetsplan_CheckedChanged)
            Me.legeAuswahlAn(Me.grpWirtschaftlichkeit, Me.cbWirtschaftlichkeitErfolgsplan, "cbWirtschaftlichkeitErfolgsplan", "Erfolgsplan", 92, AddressOf cbWirtschaftlichkeitErfolgsplan_CheckedChanged)
            Me.legeAuswahlAn(Me.grpWirtschaftlichkeit, Me.cbWirtschaftlichkeitDiagramme, "cbWirtschaftlichkeitDiagramme", "Diagramme", 116, AddressOf cbWirtschaftlichkeitDiagramme_CheckedChanged)
            Me.legeBereichAn(Me.grpZusammenfassung, "grpZusammenfassung", "Zusammenfassung", 606, 49)
            Me.legeAuswahlAn(Me.grpZusammenfassung, Me.cbProjektUebersicht, "cbProjektUebersicht", "Projektübersicht", 20, AddressOf cbProjektUebersicht_CheckedChanged)
            Me.legeBereichAn(Me.grpOptionale, "grpOptionale", "Optionale Ausdrucke", 665, 73)
            Me.legeAuswahlAn(Me.grpOptionale, Me.cbErtragsminderung, "cbErtragsminderung", "Ertragsminderung", 20, AddressOf cbErtragsminderung_CheckedChanged)
            Me.legeAuswahlAn(Me.grpOptionale, Me.cbEigeneSeiten, "cbEigeneSeiten", "Eigene Seiten", 44, AddressOf cbEigeneSeiten_CheckedChanged)
            Me.legeAktionAn(Me.buPrintPreview, "buPrintPreview", "Vorschau", 10, AddressOf buPrintPreview_Click)
            Me.legeAktionAn(Me.buPrint, "buPrint", "Drucken", 140, AddressOf buPrint_Click)
            Me.legeAktionAn(Me.buPrintToPdf, "buPrintToPdf", "PDF", 270, AddressOf buPrintToPdf_Click)
            Me.legeAktionAn(Me.buDachNotiz, "buDachNotiz", "Dachnotizen", 400, AddressOf buDachNotiz_Click)
            Me.legeAktionAn(Me.buEigeneAusdruckseite, "buEigeneAusdruckseite", "Eigene Seiten", 530, AddressOf buEigeneAusdruckseite_Click)
            Me.legeAktionAn(Me.buAngebotstext, "buAngebotstext", "Angebotstext", 10, AddressOf buAngebotstext_Click)
            Me.buAngebotstext.Top = 40 ' in einer zweiten Reihe: die erste ist mit fünf Knöpfen voll
            Me.Controls.Add(Me.panelAuswahl)
            Me.Controls.Add(Me.pnlDruckAktionen)
            Me.ResumeLayout(False)
        End Sub

        ''' <summary>Die Anzahl einer Ausdruckseite: gesperrt, bis ihr Kästchen gewählt ist; ihr Handler legt den Wert ab.</summary>
        Private Sub legeAnzahlAn(ByVal p_num As Galnelio.Controls.NumericUpDown, ByVal p_handler As Galnelio.Controls.NumericUpDown.ValueChangedEventHandler)
            p_num.Enabled = False
            AddHandler p_num.ValueChanged, p_handler
            p_num.Value = 1
        End Sub

        ''' <summary>Ein Knopf der Aktionsleiste pnlDruckAktionen mit seinem Handler.</summary>
        Private Sub legeAktionAn(ByVal p_bu As Galnelio.Controls.ButtonLanguage, ByVal p_name As String, ByVal p_text As String, ByVal p_x As Integer, ByVal p_handler As Galnelio.Controls.ButtonLanguage.ClickEventHandler)
            p_bu.Name = p_name
            p_bu.TextKey = p_text
            p_bu.SetBounds(p_x, 8, 120, 26)
            AddHandler p_bu.Click, p_handler
            Me.pnlDruckAktionen.Controls.Add(p_bu)
        End Sub

        ''' <summary>Ein Rahmen eines Bereichs auf panelAuswahl.</summary>
        Private Sub legeBereichAn(ByVal p_grp As Galnelio.Controls.GroupBoxLanguage, ByVal p_name As String, ByVal p_text As String, ByVal p_y As Integer, ByVal p_hoehe As Integer)
            p_grp.Name = p_name
            p_grp.TextKey = p_text
            p_grp.SetBounds(10, p_y, 320, p_hoehe)
            Me.panelAuswahl.Controls.Add(p_grp)
        End Sub

        ''' <summary>Ein Auswahlkästchen im Rahmen: sein Handler meldet die Auswahl, checkBoxen_CheckedChanged zählt neu.</summary>
        Private Sub legeAuswahlAn(ByVal p_grp As Galnelio.Controls.GroupBoxLanguage, ByVal p_cb As Galnelio.Controls.CheckBoxLanguage, ByVal p_name As String, ByVal p_text As String, ByVal p_y As Integer, ByVal p_handler As EventHandler)
            p_cb.Name = p_name
            p_cb.Text = p_text
            p_cb.SetBounds(10, p_y, 300, 22)
            AddHandler p_cb.CheckedChanged, p_handler
            AddHandler p_cb.CheckedChanged, AddressOf checkBoxen_CheckedChanged
            p_grp.Controls.Add(p_cb)
        End Sub

    End Class
End Namespace
