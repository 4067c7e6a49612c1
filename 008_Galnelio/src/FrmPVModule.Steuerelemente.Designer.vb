Partial Public Class FrmPVModule
    Inherits FrmDatabase

    ' Steuerelemente, die der Code dieses Bildschirms liest und setzt, die aber kein Designer-Teil
    ' erzeugt: Namen einer anderen Fassung. Wo die Maske sie hat, sind sie deren Steuerelemente; die übrigen
    ' werden hier angelegt und unsichtbar angehängt. Die sichtbare Anordnung bleibt die von InitializeComponent.
    Friend WithEvents txtVPMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtIMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtPMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtVOC As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtBreite As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtLaenge As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtEtaStc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbdiIMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbdiUMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents es_Gr As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents te_Gr As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents PVmoduleLeerlaufspannungTextbox As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxTkImpp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxImpp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxIsc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxPNenn As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxVmpp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxTkIsc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxTkVmpp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxTkVoc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxVoc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxLaenge As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxBreite As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxGewicht As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxHoehe As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxWirkungsgrad As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxMaxSystemspannung As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents Textbox_Uoc_stc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TxtBoxUmpp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtIsc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtUmpp As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents txtUoc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents buKopieren As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buNeuAnlegen As Galnelio.Controls.ButtonLanguage
    Friend WithEvents buSpeichern As Galnelio.Controls.ButtonLanguage
    Friend WithEvents SucheButton As Galnelio.Controls.ButtonLanguage
    Friend WithEvents PVmoduleHinzufuegenButton As Galnelio.Controls.ButtonLanguage
    Friend WithEvents PVmoduleKopierenButton As Galnelio.Controls.ButtonLanguage
    Friend WithEvents lblBearbeiten As Galnelio.Controls.LabelLanguage
    Friend WithEvents labWarningNoName As Galnelio.Controls.LabelLanguage
    Friend WithEvents labWarningWerte As Galnelio.Controls.LabelLanguage
    Friend WithEvents labWarningZellen As Galnelio.Controls.LabelLanguage
    Friend WithEvents tbdiPMPP As Galnelio.Controls.TextBox
    Friend WithEvents tbdiTempKoeffIMPP As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbdiTempKoeffIsc As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents tbdiIsc As Galnelio.Controls.TextBox
    Friend WithEvents tbdiLaenge As Galnelio.Controls.TextBox
    Friend WithEvents tbdiBreite As Galnelio.Controls.TextBox
    Friend WithEvents tbdiETA As Galnelio.Controls.TextBox
    Friend WithEvents PVmodulesollTextbox As Galnelio.Controls.TextBox
    Friend WithEvents PVmoduleVormontiertTextbox As Galnelio.Controls.TextBox
    Friend WithEvents ModuleMengeTextbox As Galnelio.Controls.TextBox
    Friend WithEvents PVmoduleZellenTextbox As Galnelio.Controls.TextBox
    Friend WithEvents PVmoduleSpannungTextbox As Galnelio.Controls.TextBox
    Friend WithEvents TextBoxArtikelnummer As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxBezeichnungDeutsch As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxBezeichnungEnglisch As Galnelio.Controls.TextBoxDescValueUnitLanguage
    Friend WithEvents TextBoxName As Galnelio.Controls.TextBox
    Friend WithEvents TextBoxBezeichnung As Galnelio.Controls.TextBox
    Friend WithEvents TextBox_TKIsc As Galnelio.Controls.TextBox
    Friend WithEvents TextBox_TKImpp As Galnelio.Controls.TextBox
    Friend WithEvents textBox_TK_UOC_stc As Galnelio.Controls.TextBox
    Friend WithEvents textBox_TK_Umpp As Galnelio.Controls.TextBox
    Friend WithEvents comboNumberCells As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBoxZellenmaterial As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents ComboBoxZellen As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents ComboBox_Rahmentyp As Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass
    Friend WithEvents checkExcelDateien As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents aufdachfaelig_Entscheidungsbox_Textbox As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents PVmoduleKonfigurationTextbox As Galnelio.Controls.TextBox
    Friend WithEvents PVmoduleIsTextbox As Galnelio.Controls.TextBox
    Friend WithEvents PVmoduleWirkungsgradTextbox As Galnelio.Controls.TextBox
    Friend WithEvents SollFluss As Galnelio.Controls.CheckBoxLanguage
    Friend WithEvents dgvPVModule As System.Windows.Forms.DataGridView
    Friend WithEvents CtEUmpp As KennwertFeld
    Friend WithEvents CtETkUmpp As KennwertFeld
    Friend WithEvents CtEUoc As KennwertFeld
    Friend WithEvents CtETkUoc As KennwertFeld
    Friend WithEvents CtEImpp As KennwertFeld
    Friend WithEvents CtETkImpp As KennwertFeld
    Friend WithEvents CtEIsc As KennwertFeld
    Friend WithEvents CtETkIsc As KennwertFeld

    ''' <summary>
    ''' Die PV-Modul-Datenbank als Dialog von p_parentForm: die eigenen Module des Benutzers, die mitgelieferten,
    ''' das Vorgabemodul einer Kopie und die Übersetzung der Listentexte, wie beim Modulverteiler-Dialog.
    ''' </summary>
    Public Sub New(ByVal p_parentForm As Form, ByVal p_title As String, ByVal p_PVModuleListBenutzer As List(Of Galnelio.Artikel.PVModul), ByVal p_PVModuleListMelvaTo As List(Of Galnelio.Artikel.PVModul), ByVal p_defaultModul As Galnelio.Artikel.PVModul, ByVal p_toString As FrmMain.delegateLanguageString)
        MyBase.New(p_parentForm, p_title, True, True, True, True)
        InitializeComponent()
        InitializeSteuerelemente()
        m_toString = p_toString
        If p_PVModuleListBenutzer IsNot Nothing Then
            m_PVModuleListBenutzer = p_PVModuleListBenutzer
        Else
            m_PVModuleListBenutzer = New List(Of Galnelio.Artikel.PVModul)
        End If
        If p_PVModuleListMelvaTo IsNot Nothing Then
            m_PVModuleListMelvaTo = p_PVModuleListMelvaTo
        Else
            m_PVModuleListMelvaTo = New List(Of Galnelio.Artikel.PVModul)
        End If
        m_defaultModul = p_defaultModul
        initListViews()
        fillListViews()
    End Sub

    ''' <summary>
    ''' Ein geändertes oder neues eigenes PV-Modul soll in die Benutzerdatenbank geschrieben werden.
    ''' </summary>
    Public Delegate Sub schreibePVModuleInBenutzerDatenbankEventHandler(ByVal sender As Object, ByVal p_PVModul As Galnelio.Artikel.PVModul)

    ''' <summary>
    ''' Die ganze Liste der eigenen PV-Module soll in die Benutzerdatenbank geschrieben werden.
    ''' </summary>
    Public Delegate Sub schreibePVModuleListeInBenutzerDatenbankEventHandler(ByVal sender As Object, ByVal p_PVModuleListe As List(Of Galnelio.Artikel.PVModul))

    Private Sub InitializeSteuerelemente()
        ' Die Steuerelemente, die die Teile der Klasse unter ihren Namen lesen (FrmPVModule.2/.3.designer deklarieren
        ' sie), sind die, die InitializeComponent auf die Seiten stellt: Listen, Knöpfe und Suche nach ihrer Seite und
        ' Stelle, die Eingabefelder nach Zeile und Spalte der Maske (Hersteller, Artikelnummer, Bezeichnung deutsch und
        ' englisch, Länge, Breite, Dicke, Gewicht; links die MPP-Werte Pmpp, Umpp, Impp, Wirkungsgrad und ihre
        ' Temperaturkoeffizienten, rechts Preis, Isc, Uoc, maximale Systemspannung und deren Koeffizienten), die
        ' Auswahlen mit ihren Beschriftungen (Rahmen, Zelltechnologie, Zellmaterial, aktuell).
        Me.lvListeOverview = Me.ListViewOverview
        Me.lvListeImportExport = Me.ListViewImportExport
        Me.lvListeCopy = Me.ListViewCopy
        Me.upSuche = Me.UserpartArtikelsuche1
        Me.buLoeschen = Me.ButtonOverview1
        Me.buEdit = Me.ButtonOverview2
        Me.buCopy = Me.ButtonOverview3
        Me.buCloseOverview = Me.ButtonOverview4
        Me.buSave = Me.ButtonEdit1
        Me.buDefaultModul = Me.ButtonEdit2
        Me.buReset = Me.ButtonEdit3
        Me.buLaenderfreigabe = Me.ButtonEdit4
        Me.buCloseEdit = Me.ButtonEdit5
        Me.buExport = Me.ButtonImportExport1
        Me.buImport = Me.ButtonImportExport2
        Me.buCloseImportExport = Me.ButtonImportExport3
        Me.buEditNichtEigeneModul = Me.ButtonCopy1
        Me.buCloseCopy = Me.ButtonCopy2
        Me.tb_Hersteller = Me.TextBoxText00
        Me.tb_Artikelnummer = Me.TextBoxText01
        Me.tb_Beschreibung_DE = Me.TextBoxText02
        Me.tb_Beschreibung_EN = Me.TextBoxText03
        Me.tb_Laenge = Me.TextBoxLength
        Me.tb_Breite = Me.TextBoxWidth
        Me.tb_Dicke = Me.TextBoxHeight
        Me.tb_Gewicht = Me.TextBoxWeight
        Me.tb_Pmpp = Me.TextBoxValue08
        Me.tb_Preis = Me.TextBoxValue09
        Me.tb_Umpp = Me.TextBoxValue10
        Me.tb_Isc = Me.TextBoxValue11
        Me.tb_Impp = Me.TextBoxValue12
        Me.tb_Uoc = Me.TextBoxValue13
        Me.tb_EtaSTC = Me.TextBoxValue14
        Me.tb_UmaxSystem = Me.TextBoxValue15
        Me.tb_TKImpp = Me.TextBoxValue16
        Me.tb_TKUmpp = Me.TextBoxValue17
        Me.tb_TKIsc = Me.TextBoxValue18
        Me.tb_TKUoc = Me.TextBoxValue20
        Me.comboModulRamen = Me.ComboBoxSelection19
        Me.labModulRahmen = Me.LabelCaption33
        Me.comboZellTechnologie = Me.ComboBoxSelection21
        Me.labZellTechnologie = Me.LabelCaption35
        Me.comboZellMaterial = Me.ComboBoxSelection22
        Me.labZellMaterial = Me.LabelCaption37
        Me.comboAktuell = Me.ComboBoxSelection33
        Me.labAktuell = Me.LabelCaption32
        Me.chkKurzeSeiteKlemmen = Me.CheckBoxOption
        Me.labHinweisZuDenEinheiten = Me.LabelInfo
        ' Namen einer anderen Fassung für dieselben Knöpfe und Auswahlen: Speichern und Neu (p_Overview schaltet sie
        ' mit Kopieren und Löschen), der Knopf der Kopierseite (p_Copy), die Auswahlen, die getBenutzerPVModul liest.
        Me.buSpeichern = Me.buSave
        Me.buNeuAnlegen = Me.buEdit
        Me.buKopieren = Me.buEditNichtEigeneModul
        Me.ComboBox_Rahmentyp = Me.comboModulRamen
        Me.ComboBoxZellen = Me.comboZellTechnologie
        Me.ComboBoxZellenmaterial = Me.comboZellMaterial
        Me.txtVPMPP = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtVPMPP", .Visible = False}
        Me.txtIMPP = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtIMPP", .Visible = False}
        Me.txtPMPP = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtPMPP", .Visible = False}
        Me.txtVOC = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtVOC", .Visible = False}
        Me.txtBreite = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtBreite", .Visible = False}
        Me.txtLaenge = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtLaenge", .Visible = False}
        Me.txtEtaStc = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtEtaStc", .Visible = False}
        Me.tbdiIMPP = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tbdiIMPP", .Visible = False}
        Me.tbdiUMPP = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tbdiUMPP", .Visible = False}
        Me.es_Gr = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "es_Gr", .Visible = False}
        Me.te_Gr = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "te_Gr", .Visible = False}
        Me.PVmoduleLeerlaufspannungTextbox = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "PVmoduleLeerlaufspannungTextbox", .Visible = False}
        Me.TextBoxTkImpp = Me.tb_TKImpp
        Me.TextBoxImpp = Me.tb_Impp
        Me.TextBoxIsc = Me.tb_Isc
        Me.TextBoxPNenn = Me.tb_Pmpp
        Me.TextBoxVmpp = Me.tb_Umpp
        Me.TextBoxTkIsc = Me.tb_TKIsc
        Me.TextBoxTkVmpp = Me.tb_TKUmpp
        Me.TextBoxTkVoc = Me.tb_TKUoc
        Me.TextBoxVoc = Me.tb_Uoc
        Me.TextBoxLaenge = Me.tb_Laenge
        Me.TextBoxBreite = Me.tb_Breite
        Me.TextBoxGewicht = Me.tb_Gewicht
        Me.TextBoxHoehe = Me.tb_Dicke
        Me.TextBoxWirkungsgrad = Me.tb_EtaSTC
        Me.TextBoxMaxSystemspannung = Me.tb_UmaxSystem
        Me.Textbox_Uoc_stc = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "Textbox_Uoc_stc", .Visible = False}
        Me.TxtBoxUmpp = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "TxtBoxUmpp", .Visible = False}
        Me.txtIsc = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtIsc", .Visible = False}
        Me.txtUmpp = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtUmpp", .Visible = False}
        Me.txtUoc = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "txtUoc", .Visible = False}
        Me.SucheButton = New Galnelio.Controls.ButtonLanguage() With {.Name = "SucheButton", .Visible = False}
        Me.PVmoduleHinzufuegenButton = New Galnelio.Controls.ButtonLanguage() With {.Name = "PVmoduleHinzufuegenButton", .Visible = False}
        Me.PVmoduleKopierenButton = New Galnelio.Controls.ButtonLanguage() With {.Name = "PVmoduleKopierenButton", .Visible = False}
        Me.lblBearbeiten = New Galnelio.Controls.LabelLanguage() With {.Name = "lblBearbeiten", .Visible = False}
        Me.labWarningNoName = New Galnelio.Controls.LabelLanguage() With {.Name = "labWarningNoName", .Visible = False}
        Me.labWarningWerte = New Galnelio.Controls.LabelLanguage() With {.Name = "labWarningWerte", .Visible = False}
        Me.labWarningZellen = New Galnelio.Controls.LabelLanguage() With {.Name = "labWarningZellen", .Visible = False}
        Me.tbdiPMPP = New Galnelio.Controls.TextBox() With {.Name = "tbdiPMPP", .Visible = False}
        Me.tbdiTempKoeffIMPP = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tbdiTempKoeffIMPP", .Visible = False}
        Me.tbdiTempKoeffIsc = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tbdiTempKoeffIsc", .Visible = False}
        Me.tbdiIsc = New Galnelio.Controls.TextBox() With {.Name = "tbdiIsc", .Visible = False}
        Me.tbdiLaenge = New Galnelio.Controls.TextBox() With {.Name = "tbdiLaenge", .Visible = False}
        Me.tbdiBreite = New Galnelio.Controls.TextBox() With {.Name = "tbdiBreite", .Visible = False}
        Me.tbdiETA = New Galnelio.Controls.TextBox() With {.Name = "tbdiETA", .Visible = False}
        Me.PVmodulesollTextbox = New Galnelio.Controls.TextBox() With {.Name = "PVmodulesollTextbox", .Visible = False}
        Me.PVmoduleVormontiertTextbox = New Galnelio.Controls.TextBox() With {.Name = "PVmoduleVormontiertTextbox", .Visible = False}
        Me.ModuleMengeTextbox = New Galnelio.Controls.TextBox() With {.Name = "ModuleMengeTextbox", .Visible = False}
        Me.PVmoduleZellenTextbox = New Galnelio.Controls.TextBox() With {.Name = "PVmoduleZellenTextbox", .Visible = False}
        Me.PVmoduleSpannungTextbox = New Galnelio.Controls.TextBox() With {.Name = "PVmoduleSpannungTextbox", .Visible = False}
        Me.TextBoxArtikelnummer = Me.tb_Artikelnummer
        Me.TextBoxBezeichnungDeutsch = Me.tb_Beschreibung_DE
        Me.TextBoxBezeichnungEnglisch = Me.tb_Beschreibung_EN
        Me.TextBoxName = New Galnelio.Controls.TextBox() With {.Name = "TextBoxName", .Visible = False}
        Me.TextBoxBezeichnung = New Galnelio.Controls.TextBox() With {.Name = "TextBoxBezeichnung", .Visible = False}
        Me.TextBox_TKIsc = New Galnelio.Controls.TextBox() With {.Name = "TextBox_TKIsc", .Visible = False}
        Me.TextBox_TKImpp = New Galnelio.Controls.TextBox() With {.Name = "TextBox_TKImpp", .Visible = False}
        Me.textBox_TK_UOC_stc = New Galnelio.Controls.TextBox() With {.Name = "textBox_TK_UOC_stc", .Visible = False}
        Me.textBox_TK_Umpp = New Galnelio.Controls.TextBox() With {.Name = "textBox_TK_Umpp", .Visible = False}
        Me.comboNumberCells = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "comboNumberCells", .Visible = False}
        Me.checkExcelDateien = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "checkExcelDateien", .Visible = False}
        Me.aufdachfaelig_Entscheidungsbox_Textbox = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "aufdachfaelig_Entscheidungsbox_Textbox", .Visible = False}
        Me.PVmoduleKonfigurationTextbox = New Galnelio.Controls.TextBox() With {.Name = "PVmoduleKonfigurationTextbox", .Visible = False}
        Me.PVmoduleIsTextbox = New Galnelio.Controls.TextBox() With {.Name = "PVmoduleIsTextbox", .Visible = False}
        Me.PVmoduleWirkungsgradTextbox = New Galnelio.Controls.TextBox() With {.Name = "PVmoduleWirkungsgradTextbox", .Visible = False}
        Me.SollFluss = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "SollFluss", .Visible = False}
        Me.dgvPVModule = New System.Windows.Forms.DataGridView() With {.Name = "dgvPVModule", .Visible = False}
        Me.CtEUmpp = New KennwertFeld() With {.Name = "CtEUmpp", .Visible = False}
        Me.CtETkUmpp = New KennwertFeld() With {.Name = "CtETkUmpp", .Visible = False}
        Me.CtEUoc = New KennwertFeld() With {.Name = "CtEUoc", .Visible = False}
        Me.CtETkUoc = New KennwertFeld() With {.Name = "CtETkUoc", .Visible = False}
        Me.CtEImpp = New KennwertFeld() With {.Name = "CtEImpp", .Visible = False}
        Me.CtETkImpp = New KennwertFeld() With {.Name = "CtETkImpp", .Visible = False}
        Me.CtEIsc = New KennwertFeld() With {.Name = "CtEIsc", .Visible = False}
        Me.CtETkIsc = New KennwertFeld() With {.Name = "CtETkIsc", .Visible = False}
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.txtVPMPP, Me.txtIMPP, Me.txtPMPP, Me.txtVOC, Me.txtBreite, Me.txtLaenge, Me.txtEtaStc, Me.tbdiIMPP, Me.tbdiUMPP, Me.es_Gr, Me.te_Gr, Me.PVmoduleLeerlaufspannungTextbox, Me.Textbox_Uoc_stc, Me.TxtBoxUmpp, Me.txtIsc, Me.txtUmpp, Me.txtUoc, Me.SucheButton, Me.PVmoduleHinzufuegenButton, Me.PVmoduleKopierenButton, Me.lblBearbeiten, Me.labWarningNoName, Me.labWarningWerte, Me.labWarningZellen, Me.tbdiPMPP, Me.tbdiTempKoeffIMPP, Me.tbdiTempKoeffIsc, Me.tbdiIsc, Me.tbdiLaenge, Me.tbdiBreite, Me.tbdiETA, Me.PVmodulesollTextbox, Me.PVmoduleVormontiertTextbox, Me.ModuleMengeTextbox, Me.PVmoduleZellenTextbox, Me.PVmoduleSpannungTextbox, Me.TextBoxName, Me.TextBoxBezeichnung, Me.TextBox_TKIsc, Me.TextBox_TKImpp, Me.textBox_TK_UOC_stc, Me.textBox_TK_Umpp, Me.comboNumberCells, Me.checkExcelDateien, Me.aufdachfaelig_Entscheidungsbox_Textbox, Me.PVmoduleKonfigurationTextbox, Me.PVmoduleIsTextbox, Me.PVmoduleWirkungsgradTextbox, Me.SollFluss, Me.dgvPVModule, Me.CtEUmpp, Me.CtETkUmpp, Me.CtEUoc, Me.CtETkUoc, Me.CtEImpp, Me.CtETkImpp, Me.CtEIsc, Me.CtETkIsc}
            Me.Controls.Add(ctrl)
        Next
        ' Zellenmaterial, Zelltechnologie und Rahmen der Maske (getBenutzerPVModul liest den gewählten Wert): ihre Werte, vorgewählt der erste.
        Me.ComboBoxZellenmaterial.Items.AddRange([Enum].GetValues(GetType(Galnelio.Typ.Zellenmaterial)).Cast(Of Object)().ToArray())
        Me.ComboBoxZellenmaterial.SelectedIndex = 0
        Me.ComboBoxZellen.Items.AddRange([Enum].GetValues(GetType(Galnelio.Typ.Zellen)).Cast(Of Object)().ToArray())
        Me.ComboBoxZellen.SelectedIndex = 0
        Me.ComboBox_Rahmentyp.Items.AddRange(Galnelio.Typ.PVModulrahmen.getPVModulrahmen())
        Me.ComboBox_Rahmentyp.SelectedIndex = 0
        ' Die Seiten schalten beim Wechsel ihre Knöpfe (p_Overview, p_Edit, p_ImportExport, p_Copy); die Knöpfe und Listen
        ' rufen ihre Handler; jeder Schließen-Knopf schließt den Dialog (buNewClose_Click).
        AddHandler Me.pOverview.VisibleChanged, AddressOf Me.p_Overview
        AddHandler Me.pEdit.VisibleChanged, AddressOf Me.p_Edit
        AddHandler Me.pImportExport.VisibleChanged, AddressOf Me.p_ImportExport
        AddHandler Me.pCopy.VisibleChanged, AddressOf Me.p_Copy
        AddHandler Me.buSave.Click, AddressOf Me.buSave_Click
        AddHandler Me.buEdit.Click, AddressOf Me.buEdit_Click
        AddHandler Me.buLoeschen.Click, AddressOf Me.buLoeschen_Click
        AddHandler Me.buCopy.Click, AddressOf Me.buCopy_Click
        AddHandler Me.buReset.Click, AddressOf Me.buReset_Click
        AddHandler Me.buDefaultModul.Click, AddressOf Me.buDefaultModul_Click
        For Each l_Schliessen As Galnelio.Controls.ButtonLanguage In {Me.buCloseOverview, Me.buCloseEdit, Me.buCloseImportExport, Me.buCloseCopy}
            AddHandler l_Schliessen.Click, AddressOf Me.buNewClose_Click
        Next
        AddHandler Me.lvListeOverview.SelectedIndexChanged, AddressOf Me.lvListeOverview_SelectedIndexChanged
        AddHandler Me.lvListeOverview.SelectedIndexChanged, AddressOf Me.waehleModulInModultabelle
        ' Die Knöpfe und Listen von Import/Export, Kopie und Länderfreigabe rufen ihre Handler (FrmPVModule.2).
        AddHandler Me.buLaenderfreigabe.Click, AddressOf Me.buLaenderfreigabe_Click
        AddHandler Me.buEditNichtEigeneModul.Click, AddressOf Me.buEditNichtEigeneModul_Click
        AddHandler Me.buExport.Click, AddressOf Me.buExport_Click
        AddHandler Me.buImport.Click, AddressOf Me.buImport_Click
        AddHandler Me.lvListeImportExport.SelectedIndexChanged, AddressOf Me.lvListeImportExport_SelectedIndexChanged
        AddHandler Me.lvListeCopy.SelectedIndexChanged, AddressOf Me.lvListeCopy_SelectedIndexChanged
        ' Die Suche der Kopierseite (upSuche) durchsucht die mitgelieferten Module (StarteSuche, Enter im Suchfeld: SucheKeyUp),
        ' wie im Speicher-Dialog.
        AddHandler Me.upSuche.btnStartSuche.Click, AddressOf Me.StarteSuche
        AddHandler Me.upSuche.tb_Suchobjekt.KeyUp, AddressOf Me.SucheKeyUp
    End Sub

End Class
