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

    End Class
End Namespace
