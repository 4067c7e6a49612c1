Partial Public Class FrmPVSpeicher
    Inherits FrmDatabase

    ' Diese Steuerelemente erzeugt kein Designer-Teil: sie werden hier angelegt, die deklarierten
    ' untereinander angeordnet, die nur vom Code gelesenen unsichtbar.
    Friend WithEvents lvPVSpeicher As Galnelio.Controls.ListView
    Friend WithEvents lvPVSpeicherCopy As Galnelio.Controls.ListView
    Friend WithEvents LVBatterie As Galnelio.Controls.ListView
    Friend WithEvents ListViewCopy As Galnelio.Controls.ListView
    Friend WithEvents lvListeVorlage As Galnelio.Controls.ListView
    Friend WithEvents panExport As Galnelio.Controls.Panel
    Friend WithEvents panHinweis As Galnelio.Controls.Panel
    Friend WithEvents pnlWechselrichterkombination As Galnelio.Controls.Panel
    Friend WithEvents rbExport As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbCopy As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents rbBenutzerListe As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents buDelete As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buNew As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buUebernehmen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents btn_neueSuche As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents txtHersteller As Galnelio.Controls.TextBox
    Friend WithEvents txtTypenbezeichnung As Galnelio.Controls.TextBox
    Friend WithEvents txtModulbezeichnung As Galnelio.Controls.TextBox
    Friend WithEvents txtArtikelNr As Galnelio.Controls.TextBox
    Friend WithEvents txtSerie As Galnelio.Controls.TextBox
    Friend WithEvents txtNennspannung As Galnelio.Controls.TextBox
    Friend WithEvents txtGewicht As Galnelio.Controls.TextBox
    Friend WithEvents txtNotiz As Galnelio.Controls.TextBox
    Friend WithEvents txtFreitext As Galnelio.Controls.TextBox
    Friend WithEvents txtEntladetiefe As Galnelio.Controls.TextBox
    Friend WithEvents txtWirkungsgradLaden As Galnelio.Controls.TextBox
    Friend WithEvents txtWirkungsgradEntladen As Galnelio.Controls.TextBox
    Friend WithEvents txtKapazitaet As Galnelio.Controls.TextBox
    Friend WithEvents txtLebensdauer As Galnelio.Controls.TextBox
    Friend WithEvents txtJahresgarantie As Galnelio.Controls.TextBox
    Friend WithEvents txtMaxLadeleistung As Galnelio.Controls.TextBox
    Friend WithEvents txtMaxEntladeleistung As Galnelio.Controls.TextBox
    Friend WithEvents txtAnzahlZellen As Galnelio.Controls.TextBox
    Friend WithEvents tb_Name As Galnelio.Controls.TextBox
    Friend WithEvents tb_Typ As Galnelio.Controls.TextBox
    Friend WithEvents tb_WRKompatiblitaet As Galnelio.Controls.TextBox
    Friend WithEvents WRWirkungsgrad As Galnelio.Controls.TextBox
    Friend WithEvents WRCount As Galnelio.Controls.TextBox
    Friend WithEvents tb_BetriebsspannungsStart As Galnelio.Controls.TextBox
    Friend WithEvents tb_BetriebsspannungsEnde As Galnelio.Controls.TextBox
    Friend WithEvents tb_Ladeleistung As Galnelio.Controls.TextBox
    Friend WithEvents tb_Entladeleistung As Galnelio.Controls.TextBox
    Friend WithEvents ComboBoxZuordnung As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cboStromwert As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cboSystem As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_PSAction As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_PSCount As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents TabContainerDatensaetze As System.Windows.Forms.TabPage
    Friend WithEvents tabBetriebsdaten As System.Windows.Forms.TabPage
    Friend WithEvents labHinweis As Galnelio.Controls.LabelLanguage
    Friend WithEvents labSchreibschutz As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents labFreigabe As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkMaxLadeleistung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkMaxEntladeleistung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkNotstrom As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkPvLadung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkInselbetrieb As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents chkDreiphasig As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBox_MaxLadeleistung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBox_MaxEntladeleistung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBox_Ersatzstrom As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBox_Inselfaehig As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBox_Dreiphasig As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBox_Erweiterbar As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBox_Wechselrichter As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents CheckBox_Laderegler As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents UltraTextEditor_BenutzerPVArtikelnummerSonS As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraTextEditor_BenutzerPVName As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraTextEditor_BenutzerPVArtikelnummer As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraTextEditor_Batterietyp As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents UltraTextEditor_Hersteller As Infragistics.Win.UltraWinEditors.UltraTextEditor
    Friend WithEvents TextBoxDescValueUnit_Zyklen As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnit_Lebensdauer As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnit_Entladetiefe As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnit_Kapazitaet As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnit_Ladewirkungsgrad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnit_Entladewirkungsgrad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnit_Ladeleistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnit_Entladeleistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnit_MaxLadeleistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnit_MaxEntladeleistung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxDescValueUnit_Garantie As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents UltraComboEditor_Foerderfaehig As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents UltraComboEditor_Berechnungssystem As Infragistics.Win.UltraWinEditors.UltraComboEditor
    Friend WithEvents grpBox_Daten As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grpBox_Spannungen As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grpbox_AcDaten As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grpbox_DCDaten As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents grp_speicher As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents lvPVSpeicherImportExport As Galnelio.Controls.ListView
    Friend WithEvents btSuchen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents txtLaenderFreigabe As Galnelio.Controls.TextBox

    Private Sub InitializeComponent()
        ' FrmPVSpeicher.4.Designer.vb verdeckt die Seiten der Basis (pOverview, pEdit, pImportExport, pCopy),
        ' ohne sie anzulegen: sie sind die Seiten, die FrmDatabase anlegt.
        Me.pOverview = MyBase.pOverview
        Me.pEdit = MyBase.pEdit
        Me.pImportExport = MyBase.pImportExport
        Me.pCopy = MyBase.pCopy
        Me.lvListeOverview = New Galnelio.Controls.ListView() With {.Name = "lvListeOverview", .Location = New System.Drawing.Point(8, 8)}
        Me.lvListeImportExport = New Galnelio.Controls.ListView() With {.Name = "lvListeImportExport", .Location = New System.Drawing.Point(8, 36)}
        Me.lvListeCopy = New Galnelio.Controls.ListView() With {.Name = "lvListeCopy", .Location = New System.Drawing.Point(8, 64)}
        Me.lv_WRKompatiblitaet = New Galnelio.Controls.ListView() With {.Name = "lv_WRKompatiblitaet", .Location = New System.Drawing.Point(8, 92)}
        Me.comboSystemArt = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboSystemArt", .Location = New System.Drawing.Point(8, 120)}
        Me.comboAktuell = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboAktuell", .Location = New System.Drawing.Point(8, 148)}
        Me.tb_Hersteller = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Hersteller", .Location = New System.Drawing.Point(8, 176)}
        Me.tb_Beschreibung_EN = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Beschreibung_EN", .Location = New System.Drawing.Point(8, 204)}
        Me.tb_Beschreibung_DE = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Beschreibung_DE", .Location = New System.Drawing.Point(8, 232)}
        Me.tb_Artikelnummer = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Artikelnummer", .Location = New System.Drawing.Point(8, 260)}
        Me.tb_MaxZyklen = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_MaxZyklen", .Location = New System.Drawing.Point(8, 288)}
        Me.tb_MaxEntladeLesitung = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_MaxEntladeLesitung", .Location = New System.Drawing.Point(8, 316)}
        Me.tb_MaxLadeLesitung = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_MaxLadeLesitung", .Location = New System.Drawing.Point(8, 344)}
        Me.tb_ETAEntladen = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_ETAEntladen", .Location = New System.Drawing.Point(8, 372)}
        Me.tb_ETALaden = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_ETALaden", .Location = New System.Drawing.Point(8, 400)}
        Me.tb_DOD = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_DOD", .Location = New System.Drawing.Point(8, 428)}
        Me.tb_Kapazitaet = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Kapazitaet", .Location = New System.Drawing.Point(8, 456)}
        Me.tb_AnzahlPhasen = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_AnzahlPhasen", .Location = New System.Drawing.Point(8, 484)}
        Me.tb_ArtikelnummerModule = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_ArtikelnummerModule", .Location = New System.Drawing.Point(8, 512)}
        Me.tb_AnzahlModule = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_AnzahlModule", .Location = New System.Drawing.Point(8, 540)}
        Me.tb_MaxStrangStrom = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_MaxStrangStrom", .Location = New System.Drawing.Point(8, 568)}
        Me.tb_MaxStrangspannung = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_MaxStrangspannung", .Location = New System.Drawing.Point(8, 596)}
        Me.buLoeschen = New Galnelio.Controls.ButtonLanguage() With {.Name = "buLoeschen", .Location = New System.Drawing.Point(8, 624)}
        Me.buEdit = New Galnelio.Controls.ButtonLanguage() With {.Name = "buEdit", .Location = New System.Drawing.Point(8, 652)}
        Me.buSave = New Galnelio.Controls.ButtonLanguage() With {.Name = "buSave", .Location = New System.Drawing.Point(8, 680)}
        Me.buLaenderfreigabe = New Galnelio.Controls.ButtonLanguage() With {.Name = "buLaenderfreigabe", .Location = New System.Drawing.Point(8, 708)}
        Me.buCopy = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCopy", .Location = New System.Drawing.Point(8, 736)}
        Me.buExport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buExport", .Location = New System.Drawing.Point(8, 764)}
        Me.buImport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buImport", .Location = New System.Drawing.Point(8, 792)}
        Me.buEditNichtEigenePVSpeicher = New Galnelio.Controls.ButtonLanguage() With {.Name = "buEditNichtEigenePVSpeicher", .Location = New System.Drawing.Point(8, 820)}
        Me.buCloseImportExport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCloseImportExport", .Location = New System.Drawing.Point(8, 848)}
        Me.buCloseOverview = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCloseOverview", .Location = New System.Drawing.Point(8, 876)}
        Me.buCloseEdit = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCloseEdit", .Location = New System.Drawing.Point(8, 904)}
        Me.buDefaultPVSpeicher = New Galnelio.Controls.ButtonLanguage() With {.Name = "buDefaultPVSpeicher", .Location = New System.Drawing.Point(8, 932)}
        Me.buReset = New Galnelio.Controls.ButtonLanguage() With {.Name = "buReset", .Location = New System.Drawing.Point(8, 960)}
        Me.buCloseCopy = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCloseCopy", .Location = New System.Drawing.Point(8, 988)}
        Me.bu_WRKompatilitaet = New Galnelio.Controls.ButtonLanguage() With {.Name = "bu_WRKompatilitaet", .Location = New System.Drawing.Point(8, 1016)}
        Me.buNone = New Galnelio.Controls.ButtonLanguage() With {.Name = "buNone", .Location = New System.Drawing.Point(8, 1044)}
        Me.labAktuell = New Galnelio.Controls.LabelLanguage() With {.Name = "labAktuell", .Location = New System.Drawing.Point(8, 1072)}
        Me.labSystemArt = New Galnelio.Controls.LabelLanguage() With {.Name = "labSystemArt", .Location = New System.Drawing.Point(8, 1100)}
        Me.upSuche = New UserpartArtikelsuche() With {.Name = "upSuche", .Location = New System.Drawing.Point(8, 1128)}
        Me.cb_Basiseinheit = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cb_Basiseinheit", .Location = New System.Drawing.Point(8, 1156)}
        Me.cb_Netzparallel = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cb_Netzparallel", .Location = New System.Drawing.Point(8, 1184)}
        Me.cb_Foerderfaehig = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cb_Foerderfaehig", .Location = New System.Drawing.Point(8, 1212)}
        Me.cb_PVSWRSet = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cb_PVSWRSet", .Location = New System.Drawing.Point(8, 1240)}
        Me.cb_WRKompatiblitaet = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cb_WRKompatiblitaet", .Location = New System.Drawing.Point(8, 1268)}
        Me.cbBeachteMaxStrangstrom = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbBeachteMaxStrangstrom", .Location = New System.Drawing.Point(8, 1296)}
        Me.cbBeachteMaxStrangSpannung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbBeachteMaxStrangSpannung", .Location = New System.Drawing.Point(8, 1324)}
        Me.lvPVSpeicher = New Galnelio.Controls.ListView() With {.Name = "lvPVSpeicher", .Visible = False}
        Me.lvPVSpeicherCopy = New Galnelio.Controls.ListView() With {.Name = "lvPVSpeicherCopy", .Visible = False}
        Me.LVBatterie = New Galnelio.Controls.ListView() With {.Name = "LVBatterie", .Visible = False}
        Me.ListViewCopy = New Galnelio.Controls.ListView() With {.Name = "ListViewCopy", .Visible = False}
        Me.lvListeVorlage = New Galnelio.Controls.ListView() With {.Name = "lvListeVorlage", .Visible = False}
        Me.panExport = New Galnelio.Controls.Panel() With {.Name = "panExport", .Visible = False}
        Me.panHinweis = New Galnelio.Controls.Panel() With {.Name = "panHinweis", .Visible = False}
        Me.pnlWechselrichterkombination = New Galnelio.Controls.Panel() With {.Name = "pnlWechselrichterkombination", .Visible = False}
        Me.rbExport = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbExport", .Visible = False}
        Me.rbCopy = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbCopy", .Visible = False}
        Me.rbBenutzerListe = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rbBenutzerListe", .Visible = False}
        ' Die Knöpfe, die p_Overview (frmPVSpeicher.3) unter den Namen einer anderen Fassung schaltet, sind die der Seiten:
        ' Löschen und Neu (wie beim PV-Modul-Editor Neu = Bearbeiten) der Übersicht, und "Übernehmen", das außerhalb der
        ' Übersicht erscheint, ist Speichern der Bearbeiten-Seite (im PV-Modul-Editor schaltet p_Overview dort buSpeichern).
        Me.buDelete = Me.buLoeschen
        Me.buNew = Me.buEdit
        Me.buUebernehmen = Me.buSave
        ' Der Dialog öffnet mit der Übersicht (rbBenutzerListe ist die Übersichtsliste der anderen Fassung).
        Me.rbBenutzerListe.Checked = True
        Me.btn_neueSuche = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "btn_neueSuche", .Visible = False, .Appearance = System.Windows.Forms.Appearance.Button}
        Me.txtHersteller = New Galnelio.Controls.TextBox() With {.Name = "txtHersteller", .Visible = False}
        Me.txtTypenbezeichnung = New Galnelio.Controls.TextBox() With {.Name = "txtTypenbezeichnung", .Visible = False}
        Me.txtModulbezeichnung = New Galnelio.Controls.TextBox() With {.Name = "txtModulbezeichnung", .Visible = False}
        Me.txtArtikelNr = New Galnelio.Controls.TextBox() With {.Name = "txtArtikelNr", .Visible = False}
        Me.txtSerie = New Galnelio.Controls.TextBox() With {.Name = "txtSerie", .Visible = False}
        Me.txtNennspannung = New Galnelio.Controls.TextBox() With {.Name = "txtNennspannung", .Visible = False}
        Me.txtGewicht = New Galnelio.Controls.TextBox() With {.Name = "txtGewicht", .Visible = False}
        Me.txtNotiz = New Galnelio.Controls.TextBox() With {.Name = "txtNotiz", .Visible = False}
        Me.txtFreitext = New Galnelio.Controls.TextBox() With {.Name = "txtFreitext", .Visible = False}
        Me.txtEntladetiefe = New Galnelio.Controls.TextBox() With {.Name = "txtEntladetiefe", .Visible = False}
        Me.txtWirkungsgradLaden = New Galnelio.Controls.TextBox() With {.Name = "txtWirkungsgradLaden", .Visible = False}
        Me.txtWirkungsgradEntladen = New Galnelio.Controls.TextBox() With {.Name = "txtWirkungsgradEntladen", .Visible = False}
        Me.txtKapazitaet = New Galnelio.Controls.TextBox() With {.Name = "txtKapazitaet", .Visible = False}
        Me.txtLebensdauer = New Galnelio.Controls.TextBox() With {.Name = "txtLebensdauer", .Visible = False}
        Me.txtJahresgarantie = New Galnelio.Controls.TextBox() With {.Name = "txtJahresgarantie", .Visible = False}
        Me.txtMaxLadeleistung = New Galnelio.Controls.TextBox() With {.Name = "txtMaxLadeleistung", .Visible = False}
        Me.txtMaxEntladeleistung = New Galnelio.Controls.TextBox() With {.Name = "txtMaxEntladeleistung", .Visible = False}
        Me.txtAnzahlZellen = New Galnelio.Controls.TextBox() With {.Name = "txtAnzahlZellen", .Visible = False}
        Me.tb_Name = New Galnelio.Controls.TextBox() With {.Name = "tb_Name", .Visible = False}
        Me.tb_Typ = New Galnelio.Controls.TextBox() With {.Name = "tb_Typ", .Visible = False}
        Me.tb_WRKompatiblitaet = New Galnelio.Controls.TextBox() With {.Name = "tb_WRKompatiblitaet"}
        Me.WRWirkungsgrad = New Galnelio.Controls.TextBox() With {.Name = "WRWirkungsgrad"}
        Me.WRCount = New Galnelio.Controls.TextBox() With {.Name = "WRCount"}
        Me.tb_BetriebsspannungsStart = New Galnelio.Controls.TextBox() With {.Name = "tb_BetriebsspannungsStart"}
        Me.tb_BetriebsspannungsEnde = New Galnelio.Controls.TextBox() With {.Name = "tb_BetriebsspannungsEnde"}
        Me.tb_Ladeleistung = New Galnelio.Controls.TextBox() With {.Name = "tb_Ladeleistung", .Visible = False}
        Me.tb_Entladeleistung = New Galnelio.Controls.TextBox() With {.Name = "tb_Entladeleistung", .Visible = False}
        Me.ComboBoxZuordnung = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "ComboBoxZuordnung", .Visible = False}
        Me.cboStromwert = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cboStromwert", .Visible = False}
        Me.cboSystem = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cboSystem", .Visible = False}
        ' schreibeWerte wählt in ihr den Stromwert (Entscheidung) des Speichers und setzt sie beim Leeren auf den
        ' ersten Eintrag (JA); das Berechnungssystem steht in comboSystemArt, die fillComboboxen füllt.
        Me.cboStromwert.Items.AddRange(New Object() {Galnelio.Typ.Entscheidung.JA, Galnelio.Typ.Entscheidung.NEIN})
        Me.cb_PSAction = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_PSAction"}
        Me.cb_PSCount = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_PSCount"}
        Me.TabContainerDatensaetze = New System.Windows.Forms.TabPage() With {.Name = "TabContainerDatensaetze", .Visible = False}
        Me.tabBetriebsdaten = New System.Windows.Forms.TabPage() With {.Name = "tabBetriebsdaten", .Visible = False}
        Me.labHinweis = New Galnelio.Controls.LabelLanguage() With {.Name = "labHinweis", .Visible = False}
        Me.labSchreibschutz = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "labSchreibschutz", .Visible = False}
        Me.labFreigabe = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "labFreigabe", .Visible = False}
        Me.chkMaxLadeleistung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkMaxLadeleistung"}
        Me.chkMaxEntladeleistung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkMaxEntladeleistung"}
        Me.chkNotstrom = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkNotstrom"}
        Me.chkPvLadung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkPvLadung", .Visible = False}
        Me.chkInselbetrieb = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkInselbetrieb"}
        Me.chkDreiphasig = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkDreiphasig"}
        Me.CheckBox_MaxLadeleistung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "CheckBox_MaxLadeleistung", .Visible = False}
        Me.CheckBox_MaxEntladeleistung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "CheckBox_MaxEntladeleistung", .Visible = False}
        Me.CheckBox_Ersatzstrom = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "CheckBox_Ersatzstrom", .Visible = False}
        Me.CheckBox_Inselfaehig = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "CheckBox_Inselfaehig", .Visible = False}
        Me.CheckBox_Dreiphasig = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "CheckBox_Dreiphasig", .Visible = False}
        Me.CheckBox_Erweiterbar = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "CheckBox_Erweiterbar"}
        Me.CheckBox_Wechselrichter = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "CheckBox_Wechselrichter"}
        Me.CheckBox_Laderegler = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "CheckBox_Laderegler"}
        Me.UltraTextEditor_BenutzerPVArtikelnummerSonS = New Infragistics.Win.UltraWinEditors.UltraTextEditor() With {.Name = "UltraTextEditor_BenutzerPVArtikelnummerSonS", .Visible = False}
        Me.UltraTextEditor_BenutzerPVName = New Infragistics.Win.UltraWinEditors.UltraTextEditor() With {.Name = "UltraTextEditor_BenutzerPVName", .Visible = False}
        Me.UltraTextEditor_BenutzerPVArtikelnummer = New Infragistics.Win.UltraWinEditors.UltraTextEditor() With {.Name = "UltraTextEditor_BenutzerPVArtikelnummer", .Visible = False}
        Me.UltraTextEditor_Batterietyp = New Infragistics.Win.UltraWinEditors.UltraTextEditor() With {.Name = "UltraTextEditor_Batterietyp"}
        Me.UltraTextEditor_Hersteller = New Infragistics.Win.UltraWinEditors.UltraTextEditor() With {.Name = "UltraTextEditor_Hersteller", .Visible = False}
        Me.TextBoxDescValueUnit_Zyklen = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "TextBoxDescValueUnit_Zyklen", .Visible = False}
        Me.TextBoxDescValueUnit_Lebensdauer = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "TextBoxDescValueUnit_Lebensdauer"}
        Me.TextBoxDescValueUnit_Entladetiefe = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "TextBoxDescValueUnit_Entladetiefe", .Visible = False}
        Me.TextBoxDescValueUnit_Kapazitaet = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "TextBoxDescValueUnit_Kapazitaet", .Visible = False}
        Me.TextBoxDescValueUnit_Ladewirkungsgrad = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "TextBoxDescValueUnit_Ladewirkungsgrad", .Visible = False}
        Me.TextBoxDescValueUnit_Entladewirkungsgrad = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "TextBoxDescValueUnit_Entladewirkungsgrad", .Visible = False}
        Me.TextBoxDescValueUnit_Ladeleistung = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "TextBoxDescValueUnit_Ladeleistung"}
        Me.TextBoxDescValueUnit_Entladeleistung = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "TextBoxDescValueUnit_Entladeleistung"}
        Me.TextBoxDescValueUnit_MaxLadeleistung = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "TextBoxDescValueUnit_MaxLadeleistung", .Visible = False}
        Me.TextBoxDescValueUnit_MaxEntladeleistung = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "TextBoxDescValueUnit_MaxEntladeleistung", .Visible = False}
        Me.TextBoxDescValueUnit_Garantie = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "TextBoxDescValueUnit_Garantie"}
        Me.UltraComboEditor_Foerderfaehig = New Infragistics.Win.UltraWinEditors.UltraComboEditor() With {.Name = "UltraComboEditor_Foerderfaehig", .Visible = False}
        Me.UltraComboEditor_Berechnungssystem = New Infragistics.Win.UltraWinEditors.UltraComboEditor() With {.Name = "UltraComboEditor_Berechnungssystem", .Visible = False}
        Me.grpBox_Daten = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "grpBox_Daten", .Visible = False}
        Me.grpBox_Spannungen = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "grpBox_Spannungen", .Visible = False}
        Me.grpbox_AcDaten = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "grpbox_AcDaten", .Visible = False}
        Me.grpbox_DCDaten = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "grpbox_DCDaten", .Visible = False}
        Me.grp_speicher = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "grp_speicher", .Visible = False}
        Me.lvPVSpeicherImportExport = New Galnelio.Controls.ListView() With {.Name = "lvPVSpeicherImportExport", .Visible = False}
        Me.btSuchen = New Galnelio.Controls.ButtonLanguage() With {.Name = "btSuchen", .Visible = False}
        Me.txtLaenderFreigabe = New Galnelio.Controls.TextBox() With {.Name = "txtLaenderFreigabe", .Visible = False}
        Me.cb_Drehstromfaehig = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_Drehstromfaehig", .Location = New System.Drawing.Point(8, 1352)}
        ' Die Seiten der Basis füllen den Dialog; jede trägt die Steuerelemente, mit denen ihre Routinen arbeiten
        ' (die Übersicht ihre Liste mit Bearbeiten, Löschen und Kopieren, die einen eigenen Speicher aus ihr nehmen;
        ' "Bearbeiten" die Maske mit Speichern; Import/Export und Kopieren ihre Listen), in Spalten untereinander.
        For Each seite As System.Windows.Forms.Panel In New System.Windows.Forms.Panel() {Me.pOverview, Me.pEdit, Me.pImportExport, Me.pCopy}
            seite.Bounds = New System.Drawing.Rectangle(0, 0, seite.Parent.Width, seite.Parent.Height)
            seite.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
            seite.AutoScroll = True
        Next
        For Each liste As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.lvListeOverview, Me.lvListeImportExport, Me.lvListeCopy}
            ' initListView* setzen die Höhe auf 16; die Liste behält die Größe, die ihre Seite ihr gibt
            liste.MinimumSize = New System.Drawing.Size(520, 200)
        Next
        legeAufSeite(Me.pOverview, New System.Windows.Forms.Control() {Me.lvListeOverview, Me.buEdit, Me.buLoeschen, Me.buCopy, Me.buCloseOverview})
        ' Beschriftungen: kein Designer-Teil gibt den Feldern der Seiten einen Textschlüssel; sie tragen den Namen ihres Werts
        ' (wie die Spaltenköpfe getKapazitaet ...), die Einheit, in der getBenutzerPVspeicher/schreibeWerte ihn lesen und schreiben.
        For Each feld As Object() In New Object()() {
            New Object() {Me.tb_Artikelnummer, "Artikelnummer", ""}, New Object() {Me.tb_Hersteller, "Hersteller", ""},
            New Object() {Me.tb_Beschreibung_DE, "Beschreibung (DE)", ""}, New Object() {Me.tb_Beschreibung_EN, "Beschreibung (EN)", ""},
            New Object() {Me.tb_Kapazitaet, "Kapazitaet", "kWh"}, New Object() {Me.tb_DOD, "Entladetiefe", "%"},
            New Object() {Me.tb_ETALaden, "Ladewirkungsgrad", "%"}, New Object() {Me.tb_ETAEntladen, "Entladewirkungsgrad", "%"},
            New Object() {Me.tb_MaxLadeLesitung, "Max. Ladeleistung", "kW"}, New Object() {Me.tb_MaxEntladeLesitung, "Max. Entladeleistung", "kW"},
            New Object() {Me.tb_MaxZyklen, "Zyklen", ""}, New Object() {Me.TextBoxDescValueUnit_Lebensdauer, "Lebensdauer", "Jahre"},
            New Object() {Me.TextBoxDescValueUnit_Garantie, "Garantie", "Jahre"}, New Object() {Me.TextBoxDescValueUnit_Ladeleistung, "Nennladeleistung", "kW"},
            New Object() {Me.TextBoxDescValueUnit_Entladeleistung, "Nennentladeleistung", "kW"}, New Object() {Me.tb_AnzahlPhasen, "Anzahl Phasen", ""},
            New Object() {Me.tb_ArtikelnummerModule, "Artikelnummer Module", ""}, New Object() {Me.tb_AnzahlModule, "Anzahl Module", ""},
            New Object() {Me.tb_MaxStrangStrom, "Max. Strangstrom", "A"}, New Object() {Me.tb_MaxStrangspannung, "Max. Strangspannung", "V"}}
            DirectCast(feld(0), Galnelio.Controls.TextBoxDescValueUnitLanguage).TextKeyDescription = CStr(feld(1))
            DirectCast(feld(0), Galnelio.Controls.TextBoxDescValueUnitLanguage).TextUnit = CStr(feld(2))
        Next
        For Each feld As Object() In New Object()() {
            New Object() {Me.buEdit, "Bearbeiten"}, New Object() {Me.buLoeschen, "Loeschen"}, New Object() {Me.buCopy, "Kopieren"},
            New Object() {Me.buCloseOverview, "Schliessen"}, New Object() {Me.buCloseEdit, "Schliessen"}, New Object() {Me.buCloseImportExport, "Schliessen"},
            New Object() {Me.buCloseCopy, "Schliessen"}, New Object() {Me.buSave, "Speichern"}, New Object() {Me.buReset, "Zuruecksetzen"},
            New Object() {Me.buDefaultPVSpeicher, "Standard"}, New Object() {Me.buLaenderfreigabe, "Laenderfreigabe"},
            New Object() {Me.buEditNichtEigenePVSpeicher, "Fremden Speicher bearbeiten"}, New Object() {Me.buExport, "Export"},
            New Object() {Me.buImport, "Import"}, New Object() {Me.bu_WRKompatilitaet, "Wechselrichter"}, New Object() {Me.buNone, "Keine"}}
            DirectCast(feld(0), Galnelio.Controls.ButtonLanguage).TextKey = CStr(feld(1))
        Next
        For Each feld As Object() In New Object()() {
            New Object() {Me.cb_Basiseinheit, "Basiseinheit"}, New Object() {Me.cb_Netzparallel, "Netzparallel"}, New Object() {Me.cb_Foerderfaehig, "Foerderfaehig"},
            New Object() {Me.chkMaxLadeleistung, "Max. Ladeleistung"}, New Object() {Me.chkMaxEntladeleistung, "Max. Entladeleistung"},
            New Object() {Me.chkNotstrom, "Notstrom"}, New Object() {Me.chkInselbetrieb, "Inselbetrieb"}, New Object() {Me.chkDreiphasig, "Dreiphasig"},
            New Object() {Me.CheckBox_Erweiterbar, "Erweiterbar"}, New Object() {Me.CheckBox_Wechselrichter, "Wechselrichter integriert"},
            New Object() {Me.CheckBox_Laderegler, "Laderegler integriert"}, New Object() {Me.cb_PVSWRSet, "Speicher-Wechselrichter-Set"},
            New Object() {Me.cb_WRKompatiblitaet, "Wechselrichterkompatibilitaet"}, New Object() {Me.cbBeachteMaxStrangstrom, "Max. Strangstrom beachten"},
            New Object() {Me.cbBeachteMaxStrangSpannung, "Max. Strangspannung beachten"}}
            DirectCast(feld(0), Galnelio.Controls.CheckBoxLanguage).TextKey = CStr(feld(1))
            DirectCast(feld(0), Galnelio.Controls.CheckBoxLanguage).AutoSize = True
        Next
        Me.labSystemArt.TextKey = "Systemart"
        Me.labAktuell.TextKey = "Aktuell"
        legeAufSeite(Me.pEdit, New System.Windows.Forms.Control() {Me.buSave, Me.buReset, Me.buDefaultPVSpeicher, Me.buLaenderfreigabe, Me.buEditNichtEigenePVSpeicher, Me.buCloseEdit, Me.labSystemArt, Me.comboSystemArt, Me.labAktuell, Me.comboAktuell, Me.tb_Artikelnummer, Me.tb_Hersteller, Me.tb_Beschreibung_DE, Me.tb_Beschreibung_EN, Me.tb_Kapazitaet, Me.tb_DOD, Me.tb_ETALaden, Me.tb_ETAEntladen, Me.tb_MaxLadeLesitung, Me.chkMaxLadeleistung, Me.tb_MaxEntladeLesitung, Me.chkMaxEntladeleistung, Me.tb_MaxZyklen, Me.TextBoxDescValueUnit_Lebensdauer, Me.TextBoxDescValueUnit_Garantie, Me.TextBoxDescValueUnit_Ladeleistung, Me.TextBoxDescValueUnit_Entladeleistung, beschriftung("Batterietyp"), Me.UltraTextEditor_Batterietyp, Me.tb_AnzahlPhasen, Me.tb_ArtikelnummerModule, Me.tb_AnzahlModule, Me.tb_MaxStrangStrom, Me.tb_MaxStrangspannung, beschriftung("Drehstromfaehig"), Me.cb_Drehstromfaehig, Me.cb_Basiseinheit, Me.cb_Netzparallel, Me.cb_Foerderfaehig, Me.chkNotstrom, Me.chkInselbetrieb, Me.chkDreiphasig, Me.CheckBox_Erweiterbar, Me.CheckBox_Wechselrichter, Me.CheckBox_Laderegler, Me.cb_PVSWRSet, Me.cb_WRKompatiblitaet, beschriftung("Wechselrichterkompatibilitaet"), Me.tb_WRKompatiblitaet, Me.bu_WRKompatilitaet, Me.buNone, Me.lv_WRKompatiblitaet, Me.cbBeachteMaxStrangstrom, Me.cbBeachteMaxStrangSpannung, beschriftung("Wechselrichter-Wirkungsgrad"), Me.WRWirkungsgrad, beschriftung("Anzahl Wechselrichter"), Me.WRCount, beschriftung("Aktion"), Me.cb_PSAction, beschriftung("Anzahl"), Me.cb_PSCount, beschriftung("Betriebsspannung Start"), Me.tb_BetriebsspannungsStart, beschriftung("Betriebsspannung Ende"), Me.tb_BetriebsspannungsEnde})
        legeAufSeite(Me.pImportExport, New System.Windows.Forms.Control() {Me.lvListeImportExport, Me.buExport, Me.buImport, Me.buCloseImportExport})
        legeAufSeite(Me.pCopy, New System.Windows.Forms.Control() {Me.upSuche, Me.lvListeCopy, Me.buCloseCopy})
        ' Die übrigen (anderer Fassungen) bleiben verborgen; die beiden Registerseiten TabContainerDatensaetze und
        ' tabBetriebsdaten liegen auf keinem Formular (eine Registerseite außerhalb eines TabControl blendet sich nicht aus).
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.lvPVSpeicher, Me.lvPVSpeicherCopy, Me.LVBatterie, Me.ListViewCopy, Me.lvListeVorlage, Me.panExport, Me.panHinweis, Me.pnlWechselrichterkombination, Me.rbExport, Me.rbCopy, Me.rbBenutzerListe, Me.btn_neueSuche, Me.txtHersteller, Me.txtTypenbezeichnung, Me.txtModulbezeichnung, Me.txtArtikelNr, Me.txtSerie, Me.txtNennspannung, Me.txtGewicht, Me.txtNotiz, Me.txtFreitext, Me.txtEntladetiefe, Me.txtWirkungsgradLaden, Me.txtWirkungsgradEntladen, Me.txtKapazitaet, Me.txtLebensdauer, Me.txtJahresgarantie, Me.txtMaxLadeleistung, Me.txtMaxEntladeleistung, Me.txtAnzahlZellen, Me.tb_Name, Me.tb_Typ, Me.tb_Ladeleistung, Me.tb_Entladeleistung, Me.ComboBoxZuordnung, Me.cboStromwert, Me.cboSystem, Me.labHinweis, Me.labSchreibschutz, Me.labFreigabe, Me.chkPvLadung, Me.CheckBox_MaxLadeleistung, Me.CheckBox_MaxEntladeleistung, Me.CheckBox_Ersatzstrom, Me.CheckBox_Inselfaehig, Me.CheckBox_Dreiphasig, Me.UltraTextEditor_BenutzerPVArtikelnummerSonS, Me.UltraTextEditor_BenutzerPVName, Me.UltraTextEditor_BenutzerPVArtikelnummer, Me.UltraTextEditor_Hersteller, Me.TextBoxDescValueUnit_Zyklen, Me.TextBoxDescValueUnit_Entladetiefe, Me.TextBoxDescValueUnit_Kapazitaet, Me.TextBoxDescValueUnit_Ladewirkungsgrad, Me.TextBoxDescValueUnit_Entladewirkungsgrad, Me.TextBoxDescValueUnit_MaxLadeleistung, Me.TextBoxDescValueUnit_MaxEntladeleistung, Me.UltraComboEditor_Foerderfaehig, Me.UltraComboEditor_Berechnungssystem, Me.grpBox_Daten, Me.grpBox_Spannungen, Me.grpbox_AcDaten, Me.grpbox_DCDaten, Me.grp_speicher, Me.lvPVSpeicherImportExport, Me.btSuchen, Me.txtLaenderFreigabe}
            Me.Controls.Add(ctrl)
        Next
        ' Die Steuerelemente rufen ihre Handler (die Teile der Klasse nennen kein Handles).
        AddHandler Me.buSave.Click, AddressOf Me.buSave_Click
        AddHandler Me.buSave.VisibleChanged, AddressOf Me.buSave_VisibleChanged
        AddHandler Me.buEdit.Click, AddressOf Me.buEdit_Click
        AddHandler Me.buLoeschen.Click, AddressOf Me.buLoeschen_Click
        AddHandler Me.buCopy.Click, AddressOf Me.buCopy_Click
        AddHandler Me.buExport.Click, AddressOf Me.buExport_Click
        AddHandler Me.buImport.Click, AddressOf Me.buImport_Click
        AddHandler Me.buReset.Click, AddressOf Me.buReset_Click
        AddHandler Me.buDefaultPVSpeicher.Click, AddressOf Me.buDefaultModul_Click
        AddHandler Me.buEditNichtEigenePVSpeicher.Click, AddressOf Me.buEditNichtEigenePVspeicher_Click
        AddHandler Me.buLaenderfreigabe.Click, AddressOf Me.buLaenderfreigabe_Click
        AddHandler Me.bu_WRKompatilitaet.Click, AddressOf Me.bu_WRKompatilitaet_Click
        AddHandler Me.buNone.Click, AddressOf Me.buNone_Click
        AddHandler Me.cb_PVSWRSet.CheckedChanged, AddressOf Me.cb_PVSWRSet_CheckedChanged
        AddHandler Me.cb_WRKompatiblitaet.CheckedChanged, AddressOf Me.cb_WRKompatiblitaet_CheckedChanged
        AddHandler Me.cbBeachteMaxStrangstrom.CheckedChanged, AddressOf Me.cbBeachteMaxStrangstrom_CheckedChanged
        AddHandler Me.cbBeachteMaxStrangSpannung.CheckedChanged, AddressOf Me.cbBeachteMaxStrangSpannung_CheckedChanged
        AddHandler Me.comboSystemArt.SelectedIndexChanged, AddressOf Me.comboSystemArt_SelectedIndexChanged
        AddHandler Me.lv_WRKompatiblitaet.DrawItem, AddressOf Me.lv_WRKompatiblitaet_DrawItem
        AddHandler Me.lv_WRKompatiblitaet.DrawColumnHeader, AddressOf Me.lv_WRKompatiblitaet_DrawColumnHeader
        AddHandler Me.lvListeOverview.SelectedIndexChanged, AddressOf Me.lvListeOverview_SelectedIndexChanged
        AddHandler Me.lvListeOverview.DoubleClick, AddressOf Me.lvListeOverview_DoubleClick
        AddHandler Me.lvListeImportExport.SelectedIndexChanged, AddressOf Me.lvListeImportExport_SelectedIndexChanged
        AddHandler Me.lvListeCopy.SelectedIndexChanged, AddressOf Me.lvListeCopy_SelectedIndexChanged
        AddHandler Me.rbCopy.CheckedChanged, AddressOf Me.p_Copy
        AddHandler Me.rbExport.CheckedChanged, AddressOf Me.p_ImportExport
        AddHandler Me.rbBenutzerListe.CheckedChanged, AddressOf Me.p_Overview
        ' Die Übersichtsliste ist gewählt, solange die Seite Übersicht zu sehen ist (so schaltet der Seitenwechsel die
        ' Knöpfe über p_Overview, wie beim Kunden- und PV-Modul-Editor).
        AddHandler Me.pOverview.VisibleChanged, Sub(sender As Object, e As System.EventArgs) Me.rbBenutzerListe.Checked = Me.pOverview.Visible
        AddHandler Me.FormClosing, AddressOf Me.FrmPVModule_FormClosing
    End Sub

    ''' <summary>Die Beschriftung vor einem Feld ohne eigene (Textschlüssel = ihr Text, solange keine Sprachdatei ihn übersetzt).</summary>
    Private Shared Function beschriftung(ByVal p_TextKey As String) As System.Windows.Forms.Control
        Return New Galnelio.Controls.LabelLanguage() With {.TextKey = p_TextKey, .AutoSize = True}
    End Function

    ''' <summary>Legt die Steuerelemente einer Seite in Spalten untereinander (eine neue Spalte, wo die Seite endet).</summary>
    Private Shared Sub legeAufSeite(ByVal p_Seite As System.Windows.Forms.Control, ByVal p_Steuerelemente As System.Windows.Forms.Control())
        Dim x As Integer = 8
        Dim y As Integer = 8
        Dim spaltenbreite As Integer = 0
        For Each ctrl As System.Windows.Forms.Control In p_Steuerelemente
            If y > 8 AndAlso y + ctrl.Height > 300 Then
                x += spaltenbreite + 12
                y = 8
                spaltenbreite = 0
            End If
            ctrl.Location = New System.Drawing.Point(x, y)
            y += ctrl.Height + 4
            spaltenbreite = Math.Max(spaltenbreite, ctrl.Width)
            p_Seite.Controls.Add(ctrl)
        Next
    End Sub


End Class
