Namespace GUI.PVSpeicher
Partial Public Class UserPVSpeicherFilter
    Inherits Galnelio.UserControl

    ' Diese Steuerelemente erzeugt kein Designer-Teil: sie werden hier angelegt, die deklarierten
    ' untereinander angeordnet, die nur vom Code gelesenen unsichtbar.
    Friend WithEvents cbHersteller As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbTypHerstellerFilter As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cb_ACSystem As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbNetzparallel As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbPVSpeicherAktuell As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cb_MaxZyklen As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbPVSpeicherKapazitaet As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbPVSpeicherNutzkapacitaet As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbArtdesFilters As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents BerechnungssystemCheck As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents VerfuegbarCheck As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents FoerderfaehigCheck As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents EigeneCheck As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ZyklenCheck As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents KapazitaetCheck As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents HerstellerCheck As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ArtikelauswahlCheck As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents ErweiterungsmodulCheck As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents checkSpeichertyp As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents checkRoPvSpeicher As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cbDeaktiviereRoEffekt As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents checkAc As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents cb3Phasensystem As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents checkEigenverbrauchsOptimiert As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents checkCoupling As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents checkBattery As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents checkTieftemperaturnutzung As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents checkBalkonmodul As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents pan_Hersteller As Galnelio.Controls.Panel
    Friend WithEvents TlpFilter As Galnelio.Controls.Panel
    Friend WithEvents cb_Berechnungssystem As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_FiltervorgabeFoerderfaehig As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_FiltervorgabeNetzparallel As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_Filtervorgabe_aktuelleGenerationZeigen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents cb_FiltervorgabeDatenbank As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents BerechnungssystemCombo As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents FoerderfaehigCombo As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents NetzparallelCombo As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents EigeneCombo As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents DatenbankCombo As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBoxSpeichertyp As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBoxKommunikation As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboMinimal As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboEntscheidungB As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents comboEntscheidungC As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents rb_GespeicherterFilter As Galnelio.Controls.RadioButton.RadioButtonLanguage
    Friend WithEvents ZyklenMin As Galnelio.Controls.TextBox
    Friend WithEvents KapazitaetMin As Galnelio.Controls.TextBox
    Friend WithEvents KapazitaetMax As Galnelio.Controls.TextBox
    Friend WithEvents textBoxKapazitaetVon As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents textBoxKapazitaetBis As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents textBoxKapazitaetEnergieWandler As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents DainmaicSplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents self_selDB As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents gb_personalisierteFilter As Galnelio.Controls.GroupBoxLanguage
    Friend WithEvents ListView_Ergebniss As Galnelio.Controls.ListView
    Friend WithEvents ListView_Filter As Galnelio.Controls.ListView
    Friend WithEvents DataGridResults As Galnelio.Controls.ListView
    Friend WithEvents Lbl_StatusZeile As Galnelio.Controls.LabelLanguage
    Friend WithEvents selectPvSpeicherSystem As Galnelio.Controls.ComboBoxLanguage

    Public Sub New()
        InitializeSteuerelemente()
        ' die Rechnung des Speichers: ihr Hintergrundthread und der Knopf, der sie startet (legte sonst niemand an)
        Me.initBackgroundworker()
        AddHandler Me.btn_AkkuBerechnen.Click, AddressOf Me.btn_AkkuBerechnen_Click
        ' "Auswahl alle" und "Auswahl keine" haken die Speicher der Liste an oder ab (ihre Klicks waren mit nichts verbunden)
        AddHandler Me.btn_AuswahlAlle.Click, AddressOf Me.btn_AuswahlAlle_Click
        AddHandler Me.btn_AuswahlKeine.Click, AddressOf Me.btn_AuswahlKeine_Click
    End Sub

    Private Sub InitializeSteuerelemente()
        Me.tb_MaxZyklen = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_MaxZyklen", .Location = New System.Drawing.Point(8, 8)}
        Me.tb_SpeicherKapazitaetBis = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_SpeicherKapazitaetBis", .Location = New System.Drawing.Point(8, 36)}
        Me.tb_SpeicherKapazitaetVon = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_SpeicherKapazitaetVon", .Location = New System.Drawing.Point(8, 64)}
        Me.lbl_MaxZyklen = New Galnelio.Controls.LabelLanguage() With {.Name = "lbl_MaxZyklen", .Location = New System.Drawing.Point(8, 92)}
        Me.lbl_ACDC_System = New Galnelio.Controls.LabelLanguage() With {.Name = "lbl_ACDC_System", .Location = New System.Drawing.Point(8, 120)}
        Me.lbl_Foerderfaehig = New Galnelio.Controls.LabelLanguage() With {.Name = "lbl_Foerderfaehig", .Location = New System.Drawing.Point(8, 148)}
        Me.lbl_Netzparallel = New Galnelio.Controls.LabelLanguage() With {.Name = "lbl_Netzparallel", .Location = New System.Drawing.Point(8, 176)}
        Me.lbl_ArtdesFilters = New Galnelio.Controls.LabelLanguage() With {.Name = "lbl_ArtdesFilters", .Location = New System.Drawing.Point(8, 204)}
        Me.labDatenbank = New Galnelio.Controls.LabelLanguage() With {.Name = "labDatenbank", .Location = New System.Drawing.Point(8, 232)}
        Me.labAktuell = New Galnelio.Controls.LabelLanguage() With {.Name = "labAktuell", .Location = New System.Drawing.Point(8, 260)}
        Me.lbl_PVSpeicherKapazitaet = New Galnelio.Controls.LabelLanguage() With {.Name = "lbl_PVSpeicherKapazitaet", .Location = New System.Drawing.Point(8, 288)}
        Me.LabelLanguage115 = New Galnelio.Controls.LabelLanguage() With {.Name = "LabelLanguage115", .Location = New System.Drawing.Point(8, 316)}
        Me.LabelLanguage116 = New Galnelio.Controls.LabelLanguage() With {.Name = "LabelLanguage116", .Location = New System.Drawing.Point(8, 344)}
        Me.LabelLanguage25 = New Galnelio.Controls.LabelLanguage() With {.Name = "LabelLanguage25", .Location = New System.Drawing.Point(8, 372)}
        Me.LabelLanguage18 = New Galnelio.Controls.LabelLanguage() With {.Name = "LabelLanguage18", .Location = New System.Drawing.Point(8, 400)}
        Me.LabelLanguage105 = New Galnelio.Controls.LabelLanguage() With {.Name = "LabelLanguage105", .Location = New System.Drawing.Point(8, 428)}
        Me.LabelLanguage31 = New Galnelio.Controls.LabelLanguage() With {.Name = "LabelLanguage31", .Location = New System.Drawing.Point(8, 456)}
        Me.LabelLanguage83 = New Galnelio.Controls.LabelLanguage() With {.Name = "LabelLanguage83", .Location = New System.Drawing.Point(8, 484)}
        Me.chk_MaxZyklen = New System.Windows.Forms.CheckBox() With {.Name = "chk_MaxZyklen", .Location = New System.Drawing.Point(8, 512)}
        Me.chk_ACDC_System = New System.Windows.Forms.CheckBox() With {.Name = "chk_ACDC_System", .Location = New System.Drawing.Point(8, 540)}
        Me.chk_Foerderfaehig = New System.Windows.Forms.CheckBox() With {.Name = "chk_Foerderfaehig", .Location = New System.Drawing.Point(8, 568)}
        Me.chk_Netzparallel = New System.Windows.Forms.CheckBox() With {.Name = "chk_Netzparallel", .Location = New System.Drawing.Point(8, 596)}
        Me.cbHerstellerPVSpeicher = New System.Windows.Forms.CheckBox() With {.Name = "cbHerstellerPVSpeicher", .Location = New System.Drawing.Point(8, 624)}
        Me.CheckBox1 = New System.Windows.Forms.CheckBox() With {.Name = "CheckBox1", .Location = New System.Drawing.Point(8, 652)}
        Me.CheckBox3 = New System.Windows.Forms.CheckBox() With {.Name = "CheckBox3", .Location = New System.Drawing.Point(8, 680)}
        Me.cb_ACDC_System = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_ACDC_System", .Location = New System.Drawing.Point(8, 708)}
        Me.cb_Foerderfaehig = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cb_Foerderfaehig", .Location = New System.Drawing.Point(8, 736)}
        Me.cb_Netzparallel = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_Netzparallel", .Location = New System.Drawing.Point(8, 764)}
        Me.cb_FilterWaehlen = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_FilterWaehlen", .Location = New System.Drawing.Point(8, 792)}
        Me.comboDatenbank = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "comboDatenbank", .Location = New System.Drawing.Point(8, 820)}
        Me.comboAktuell = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "comboAktuell", .Location = New System.Drawing.Point(8, 848)}
        Me.ComboBoxLanguage15 = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "ComboBoxLanguage15", .Location = New System.Drawing.Point(8, 876)}
        Me.lvListe = New Galnelio.Controls.ListView() With {.Name = "lvListe", .Location = New System.Drawing.Point(300, 8), .Size = New System.Drawing.Size(560, 160), .CheckBoxes = True}
        Me.lvHersteller = New Galnelio.Controls.ListView() With {.Name = "lvHersteller", .Location = New System.Drawing.Point(8, 932)}
        Me.ListView = New Galnelio.Controls.ListView() With {.Name = "ListView", .Location = New System.Drawing.Point(8, 960)}
        Me.labAnzahlPVSpeicher = New Galnelio.Controls.Label() With {.Name = "labAnzahlPVSpeicher", .Location = New System.Drawing.Point(8, 988)}
        Me.cm_hersteller = New System.Windows.Forms.ContextMenuStrip()
        Me.ContextMenuStrip = New System.Windows.Forms.ContextMenuStrip()
        Me.SplitContainer_UserPVSpeicherFilter = New System.Windows.Forms.SplitContainer() With {.Name = "SplitContainer_UserPVSpeicherFilter", .Location = New System.Drawing.Point(8, 1016)}
        Me.panFilter = New System.Windows.Forms.Panel() With {.Name = "panFilter", .Location = New System.Drawing.Point(8, 1044)}
        Me.Panel16 = New System.Windows.Forms.Panel() With {.Name = "Panel16", .Location = New System.Drawing.Point(8, 1072)}
        Me.Panel8 = New System.Windows.Forms.Panel() With {.Name = "Panel8", .Location = New System.Drawing.Point(8, 1100)}
        Me.panFilterManuell = New Panel() With {.Name = "panFilterManuell", .Location = New System.Drawing.Point(8, 1128)}
        Me.pan_Datenbanken = New Panel() With {.Name = "pan_Datenbanken", .Location = New System.Drawing.Point(8, 1156)}
        Me.pan_Aktuell = New Panel() With {.Name = "pan_Aktuell", .Location = New System.Drawing.Point(8, 1184)}
        Me.pan_SpeicherKapazitaet = New Panel() With {.Name = "pan_SpeicherKapazitaet", .Location = New System.Drawing.Point(8, 1212)}
        Me.pan_Netzparallel = New Panel() With {.Name = "pan_Netzparallel", .Location = New System.Drawing.Point(8, 1240)}
        Me.pan_MaxZyklen = New Panel() With {.Name = "pan_MaxZyklen", .Location = New System.Drawing.Point(8, 1268)}
        Me.pan_ACDC_System = New Panel() With {.Name = "pan_ACDC_System", .Location = New System.Drawing.Point(8, 1296)}
        Me.pan_Foerderfaehig = New Panel() With {.Name = "pan_Foerderfaehig", .Location = New System.Drawing.Point(8, 1324)}
        Me.panPVSpeicherHersteller = New Panel() With {.Name = "panPVSpeicherHersteller", .Location = New System.Drawing.Point(8, 1352)}
        Me.pan_Buttons = New Panel() With {.Name = "pan_Buttons", .Location = New System.Drawing.Point(8, 1380)}
        Me.AlleAuswaehlenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KeinenAuswaehlenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AuswahlUmkehrenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAddAktueller = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemAddParent = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItemRemoveSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.btn_AuswahlKeine = New Galnelio.Controls.ButtonLanguage() With {.Name = "btn_AuswahlKeine", .Location = New System.Drawing.Point(340, 176)}
        Me.btn_AuswahlAlle = New Galnelio.Controls.ButtonLanguage() With {.Name = "btn_AuswahlAlle", .Location = New System.Drawing.Point(240, 176)}
        Me.btn_AkkuBerechnen = New Galnelio.Controls.ButtonLanguage() With {.Name = "btn_AkkuBerechnen", .Location = New System.Drawing.Point(700, 176)}
        Me.btn_FilterAnpassen = New Galnelio.Controls.ButtonLanguage() With {.Name = "btn_FilterAnpassen", .Location = New System.Drawing.Point(8, 1492)}
        Me.btn_FilterLoeschen = New Galnelio.Controls.ButtonLanguage() With {.Name = "btn_FilterLoeschen", .Location = New System.Drawing.Point(8, 1520)}
        Me.btn_FilterReset = New Galnelio.Controls.ButtonLanguage() With {.Name = "btn_FilterReset", .Location = New System.Drawing.Point(8, 1548)}
        Me.btn_FilterAnwenden = New Galnelio.Controls.ButtonLanguage() With {.Name = "btn_FilterAnwenden", .Location = New System.Drawing.Point(8, 1576)}
        Me.btn_FilterSpeichern = New Galnelio.Controls.ButtonLanguage() With {.Name = "btn_FilterSpeichern", .Location = New System.Drawing.Point(8, 1604)}
        Me.ButtonLanguageReset = New Galnelio.Controls.ButtonLanguage() With {.Name = "ButtonLanguageReset", .Location = New System.Drawing.Point(8, 1632)}
        Me.ButtonLanguageReset7 = New Galnelio.Controls.ButtonLanguage() With {.Name = "ButtonLanguageReset7", .Location = New System.Drawing.Point(8, 1660)}
        Me.chk_VorhandenenFilterVerwenden = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chk_VorhandenenFilterVerwenden", .Location = New System.Drawing.Point(8, 1688)}
        Me.cbNurZenlalioArtikelAnzeigen = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbNurZenlalioArtikelAnzeigen", .Location = New System.Drawing.Point(8, 1716)}
        Me.cbAktuell = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbAktuell", .Location = New System.Drawing.Point(8, 1744)}
        Me.chk_PVSpeicherKapazitaet = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chk_PVSpeicherKapazitaet", .Location = New System.Drawing.Point(8, 1772)}
        Me.cbHersteller = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbHersteller", .Visible = False}
        Me.cbTypHerstellerFilter = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbTypHerstellerFilter", .Visible = False}
        Me.cb_ACSystem = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cb_ACSystem", .Visible = False}
        Me.cbNetzparallel = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbNetzparallel", .Visible = False}
        Me.cbPVSpeicherAktuell = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbPVSpeicherAktuell", .Visible = False}
        Me.cb_MaxZyklen = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cb_MaxZyklen", .Visible = False}
        Me.cbPVSpeicherKapazitaet = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbPVSpeicherKapazitaet", .Visible = False}
        Me.cbPVSpeicherNutzkapacitaet = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbPVSpeicherNutzkapacitaet", .Visible = False}
        Me.cbArtdesFilters = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbArtdesFilters", .Visible = False}
        Me.BerechnungssystemCheck = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "BerechnungssystemCheck", .Visible = False}
        Me.VerfuegbarCheck = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "VerfuegbarCheck", .Visible = False}
        Me.FoerderfaehigCheck = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "FoerderfaehigCheck", .Visible = False}
        Me.EigeneCheck = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "EigeneCheck", .Visible = False}
        Me.ZyklenCheck = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "ZyklenCheck", .Visible = False}
        Me.KapazitaetCheck = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "KapazitaetCheck", .Visible = False}
        Me.HerstellerCheck = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "HerstellerCheck", .Visible = False}
        Me.ArtikelauswahlCheck = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "ArtikelauswahlCheck", .Visible = False}
        Me.ErweiterungsmodulCheck = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "ErweiterungsmodulCheck", .Visible = False}
        Me.checkSpeichertyp = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "checkSpeichertyp", .Visible = False}
        Me.checkRoPvSpeicher = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "checkRoPvSpeicher", .Visible = False}
        Me.cbDeaktiviereRoEffekt = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cbDeaktiviereRoEffekt", .Visible = False}
        Me.checkAc = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "checkAc", .Visible = False}
        Me.cb3Phasensystem = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "cb3Phasensystem", .Visible = False}
        Me.checkEigenverbrauchsOptimiert = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "checkEigenverbrauchsOptimiert", .Visible = False}
        Me.checkCoupling = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "checkCoupling", .Visible = False}
        Me.checkBattery = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "checkBattery", .Visible = False}
        Me.checkTieftemperaturnutzung = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "checkTieftemperaturnutzung", .Visible = False}
        Me.checkBalkonmodul = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "checkBalkonmodul", .Visible = False}
        Me.pan_Hersteller = New Galnelio.Controls.Panel() With {.Name = "pan_Hersteller", .Visible = False}
        Me.TlpFilter = New Galnelio.Controls.Panel() With {.Name = "TlpFilter", .Visible = False}
        Me.cb_Berechnungssystem = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_Berechnungssystem", .Visible = False}
        Me.cb_FiltervorgabeFoerderfaehig = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_FiltervorgabeFoerderfaehig", .Visible = False}
        Me.cb_FiltervorgabeNetzparallel = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_FiltervorgabeNetzparallel", .Visible = False}
        Me.cb_Filtervorgabe_aktuelleGenerationZeigen = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_Filtervorgabe_aktuelleGenerationZeigen", .Visible = False}
        Me.cb_FiltervorgabeDatenbank = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "cb_FiltervorgabeDatenbank", .Visible = False}
        Me.BerechnungssystemCombo = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "BerechnungssystemCombo", .Visible = False}
        Me.FoerderfaehigCombo = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "FoerderfaehigCombo", .Visible = False}
        Me.NetzparallelCombo = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "NetzparallelCombo", .Visible = False}
        Me.EigeneCombo = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "EigeneCombo", .Visible = False}
        Me.DatenbankCombo = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "DatenbankCombo", .Visible = False}
        Me.ComboBoxSpeichertyp = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "ComboBoxSpeichertyp", .Visible = False}
        Me.ComboBoxKommunikation = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "ComboBoxKommunikation", .Visible = False}
        Me.comboMinimal = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "comboMinimal", .Visible = False}
        Me.comboEntscheidungB = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "comboEntscheidungB", .Visible = False}
        Me.comboEntscheidungC = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "comboEntscheidungC", .Visible = False}
        Me.rb_GespeicherterFilter = New Galnelio.Controls.RadioButton.RadioButtonLanguage() With {.Name = "rb_GespeicherterFilter", .Visible = False}
        Me.ZyklenMin = New Galnelio.Controls.TextBox() With {.Name = "ZyklenMin", .Visible = False}
        Me.KapazitaetMin = New Galnelio.Controls.TextBox() With {.Name = "KapazitaetMin", .Visible = False}
        Me.KapazitaetMax = New Galnelio.Controls.TextBox() With {.Name = "KapazitaetMax", .Visible = False}
        Me.textBoxKapazitaetVon = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "textBoxKapazitaetVon", .Visible = False}
        Me.textBoxKapazitaetBis = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "textBoxKapazitaetBis", .Visible = False}
        Me.textBoxKapazitaetEnergieWandler = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "textBoxKapazitaetEnergieWandler", .Visible = False}
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer() With {.Name = "SplitContainer1", .Visible = False}
        Me.DainmaicSplitContainer = New System.Windows.Forms.SplitContainer() With {.Name = "DainmaicSplitContainer", .Visible = False}
        Me.self_selDB = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "self_selDB", .Visible = False}
        Me.gb_personalisierteFilter = New Galnelio.Controls.GroupBoxLanguage() With {.Name = "gb_personalisierteFilter", .Visible = False}
        Me.ListView_Ergebniss = New Galnelio.Controls.ListView() With {.Name = "ListView_Ergebniss", .Visible = False}
        Me.ListView_Filter = New Galnelio.Controls.ListView() With {.Name = "ListView_Filter", .Visible = False}
        Me.DataGridResults = New Galnelio.Controls.ListView() With {.Name = "DataGridResults", .Visible = False}
        Me.Lbl_StatusZeile = New Galnelio.Controls.LabelLanguage() With {.Name = "Lbl_StatusZeile", .Visible = False}
        Me.selectPvSpeicherSystem = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "selectPvSpeicherSystem", .Visible = False}
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.tb_MaxZyklen, Me.tb_SpeicherKapazitaetBis, Me.tb_SpeicherKapazitaetVon, Me.lbl_MaxZyklen, Me.lbl_ACDC_System, Me.lbl_Foerderfaehig, Me.lbl_Netzparallel, Me.lbl_ArtdesFilters, Me.labDatenbank, Me.labAktuell, Me.lbl_PVSpeicherKapazitaet, Me.LabelLanguage115, Me.LabelLanguage116, Me.LabelLanguage25, Me.LabelLanguage18, Me.LabelLanguage105, Me.LabelLanguage31, Me.LabelLanguage83, Me.chk_MaxZyklen, Me.chk_ACDC_System, Me.chk_Foerderfaehig, Me.chk_Netzparallel, Me.cbHerstellerPVSpeicher, Me.CheckBox1, Me.CheckBox3, Me.cb_ACDC_System, Me.cb_Foerderfaehig, Me.cb_Netzparallel, Me.cb_FilterWaehlen, Me.comboDatenbank, Me.comboAktuell, Me.ComboBoxLanguage15, Me.lvListe, Me.lvHersteller, Me.ListView, Me.labAnzahlPVSpeicher, Me.SplitContainer_UserPVSpeicherFilter, Me.panFilter, Me.Panel16, Me.Panel8, Me.panFilterManuell, Me.pan_Datenbanken, Me.pan_Aktuell, Me.pan_SpeicherKapazitaet, Me.pan_Netzparallel, Me.pan_MaxZyklen, Me.pan_ACDC_System, Me.pan_Foerderfaehig, Me.panPVSpeicherHersteller, Me.pan_Buttons, Me.btn_AuswahlKeine, Me.btn_AuswahlAlle, Me.btn_AkkuBerechnen, Me.btn_FilterAnpassen, Me.btn_FilterLoeschen, Me.btn_FilterReset, Me.btn_FilterAnwenden, Me.btn_FilterSpeichern, Me.ButtonLanguageReset, Me.ButtonLanguageReset7, Me.chk_VorhandenenFilterVerwenden, Me.cbNurZenlalioArtikelAnzeigen, Me.cbAktuell, Me.chk_PVSpeicherKapazitaet, Me.cbHersteller, Me.cbTypHerstellerFilter, Me.cb_ACSystem, Me.cbNetzparallel, Me.cbPVSpeicherAktuell, Me.cb_MaxZyklen, Me.cbPVSpeicherKapazitaet, Me.cbPVSpeicherNutzkapacitaet, Me.cbArtdesFilters, Me.BerechnungssystemCheck, Me.VerfuegbarCheck, Me.FoerderfaehigCheck, Me.EigeneCheck, Me.ZyklenCheck, Me.KapazitaetCheck, Me.HerstellerCheck, Me.ArtikelauswahlCheck, Me.ErweiterungsmodulCheck, Me.checkSpeichertyp, Me.checkRoPvSpeicher, Me.cbDeaktiviereRoEffekt, Me.checkAc, Me.cb3Phasensystem, Me.checkEigenverbrauchsOptimiert, Me.checkCoupling, Me.checkBattery, Me.checkTieftemperaturnutzung, Me.checkBalkonmodul, Me.pan_Hersteller, Me.TlpFilter, Me.cb_Berechnungssystem, Me.cb_FiltervorgabeFoerderfaehig, Me.cb_FiltervorgabeNetzparallel, Me.cb_Filtervorgabe_aktuelleGenerationZeigen, Me.cb_FiltervorgabeDatenbank, Me.BerechnungssystemCombo, Me.FoerderfaehigCombo, Me.NetzparallelCombo, Me.EigeneCombo, Me.DatenbankCombo, Me.ComboBoxSpeichertyp, Me.ComboBoxKommunikation, Me.comboMinimal, Me.comboEntscheidungB, Me.comboEntscheidungC, Me.rb_GespeicherterFilter, Me.ZyklenMin, Me.KapazitaetMin, Me.KapazitaetMax, Me.textBoxKapazitaetVon, Me.textBoxKapazitaetBis, Me.textBoxKapazitaetEnergieWandler, Me.SplitContainer1, Me.DainmaicSplitContainer, Me.self_selDB, Me.gb_personalisierteFilter, Me.ListView_Ergebniss, Me.ListView_Filter, Me.DataGridResults, Me.Lbl_StatusZeile, Me.selectPvSpeicherSystem, Me.slider_PVSpeicherLeistung}
            Me.Controls.Add(ctrl)
        Next
    End Sub

End Class

End Namespace
