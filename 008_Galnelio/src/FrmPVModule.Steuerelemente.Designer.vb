Partial Public Class FrmPVModule
    Inherits FrmDatabase

    ' Steuerelemente, die der Code dieses Bildschirms liest und setzt, die aber kein Designer-Teil
    ' erzeugt. Sie werden hier angelegt und unsichtbar angehängt; die sichtbare Anordnung bleibt
    ' die von InitializeComponent.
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
    Friend WithEvents ComboBoxZellenmaterial As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBoxZellen As Galnelio.Controls.ComboBoxLanguage
    Friend WithEvents ComboBox_Rahmentyp As Galnelio.Controls.ComboBoxLanguage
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
        Me.buExport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buExport", .Visible = False}
        Me.buImport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buImport", .Visible = False}
        Me.buEditNichtEigeneModul = New Galnelio.Controls.ButtonLanguage() With {.Name = "buEditNichtEigeneModul", .Visible = False}
        Me.buCloseImportExport = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCloseImportExport", .Visible = False}
        Me.buCloseOverview = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCloseOverview", .Visible = False}
        Me.buCloseEdit = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCloseEdit", .Visible = False}
        Me.buDefaultModul = New Galnelio.Controls.ButtonLanguage() With {.Name = "buDefaultModul", .Visible = False}
        Me.buReset = New Galnelio.Controls.ButtonLanguage() With {.Name = "buReset", .Visible = False}
        Me.buCloseCopy = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCloseCopy", .Visible = False}
        Me.buLoeschen = New Galnelio.Controls.ButtonLanguage() With {.Name = "buLoeschen", .Visible = False}
        Me.buEdit = New Galnelio.Controls.ButtonLanguage() With {.Name = "buEdit", .Visible = False}
        Me.buSave = Me.ButtonEdit1
        AddHandler Me.buSave.Click, AddressOf Me.buSave_Click
        Me.buLaenderfreigabe = New Galnelio.Controls.ButtonLanguage() With {.Name = "buLaenderfreigabe", .Visible = False}
        Me.buCopy = New Galnelio.Controls.ButtonLanguage() With {.Name = "buCopy", .Visible = False}
        Me.lvListeImportExport = New Galnelio.Controls.ListView() With {.Name = "lvListeImportExport", .Visible = False}
        Me.lvListeCopy = New Galnelio.Controls.ListView() With {.Name = "lvListeCopy", .Visible = False}
        Me.lvListeOverview = New Galnelio.Controls.ListView() With {.Name = "lvListeOverview", .Visible = False}
        Me.chkKurzeSeiteKlemmen = New Galnelio.Controls.CheckBoxLanguage() With {.Name = "chkKurzeSeiteKlemmen", .Visible = False}
        Me.labHinweisZuDenEinheiten = New Galnelio.Controls.LabelLanguage() With {.Name = "labHinweisZuDenEinheiten", .Visible = False}
        Me.labAktuell = New Galnelio.Controls.LabelLanguage() With {.Name = "labAktuell", .Visible = False}
        Me.labZellTechnologie = New Galnelio.Controls.LabelLanguage() With {.Name = "labZellTechnologie", .Visible = False}
        Me.labModulRahmen = New Galnelio.Controls.LabelLanguage() With {.Name = "labModulRahmen", .Visible = False}
        Me.labZellMaterial = New Galnelio.Controls.LabelLanguage() With {.Name = "labZellMaterial", .Visible = False}
        Me.tb_Artikelnummer = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Artikelnummer", .Visible = False}
        Me.tb_Hersteller = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Hersteller", .Visible = False}
        Me.tb_Impp = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Impp", .Visible = False}
        Me.tb_Beschreibung_EN = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Beschreibung_EN", .Visible = False}
        Me.tb_Beschreibung_DE = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Beschreibung_DE", .Visible = False}
        Me.tb_TKIsc = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_TKIsc", .Visible = False}
        Me.tb_TKImpp = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_TKImpp", .Visible = False}
        Me.tb_Pmpp = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Pmpp", .Visible = False}
        Me.tb_Isc = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Isc", .Visible = False}
        Me.tb_UmaxSystem = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_UmaxSystem", .Visible = False}
        Me.tb_TKUmpp = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_TKUmpp", .Visible = False}
        Me.tb_TKUoc = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_TKUoc", .Visible = False}
        Me.tb_EtaSTC = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_EtaSTC", .Visible = False}
        Me.tb_Preis = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Preis", .Visible = False}
        Me.tb_Uoc = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Uoc", .Visible = False}
        Me.tb_Umpp = New Galnelio.Controls.TextBoxDescValueUnitLanguage() With {.Name = "tb_Umpp", .Visible = False}
        Me.comboAktuell = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboAktuell", .Visible = False}
        Me.comboModulRamen = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboModulRamen", .Visible = False}
        Me.comboZellTechnologie = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboZellTechnologie", .Visible = False}
        Me.comboZellMaterial = New Galnelio.Controls.ComboBoxLanguageSelfTranslatedClass() With {.Name = "comboZellMaterial", .Visible = False}
        Me.upSuche = New UserpartArtikelsuche() With {.Name = "upSuche", .Visible = False}
        Me.tb_Dicke = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage() With {.Name = "tb_Dicke", .Visible = False}
        Me.tb_Breite = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage() With {.Name = "tb_Breite", .Visible = False}
        Me.tb_Laenge = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage() With {.Name = "tb_Laenge", .Visible = False}
        Me.tb_Gewicht = New Galnelio.Controls.TextboxDescValueUnitConverterLanguage() With {.Name = "tb_Gewicht", .Visible = False}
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
        Me.buKopieren = New Galnelio.Controls.ButtonLanguage() With {.Name = "buKopieren", .Visible = False}
        Me.buNeuAnlegen = New Galnelio.Controls.ButtonLanguage() With {.Name = "buNeuAnlegen", .Visible = False}
        Me.buSpeichern = New Galnelio.Controls.ButtonLanguage() With {.Name = "buSpeichern", .Visible = False}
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
        Me.ComboBoxZellenmaterial = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "ComboBoxZellenmaterial", .Visible = False}
        Me.ComboBoxZellen = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "ComboBoxZellen", .Visible = False}
        Me.ComboBox_Rahmentyp = New Galnelio.Controls.ComboBoxLanguage() With {.Name = "ComboBox_Rahmentyp", .Visible = False}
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
        For Each ctrl As System.Windows.Forms.Control In New System.Windows.Forms.Control() {Me.buExport, Me.buImport, Me.buEditNichtEigeneModul, Me.buCloseImportExport, Me.buCloseOverview, Me.buCloseEdit, Me.buDefaultModul, Me.buReset, Me.buCloseCopy, Me.buLoeschen, Me.buEdit, Me.buLaenderfreigabe, Me.buCopy, Me.lvListeImportExport, Me.lvListeCopy, Me.lvListeOverview, Me.chkKurzeSeiteKlemmen, Me.labHinweisZuDenEinheiten, Me.labAktuell, Me.labZellTechnologie, Me.labModulRahmen, Me.labZellMaterial, Me.tb_Artikelnummer, Me.tb_Hersteller, Me.tb_Impp, Me.tb_Beschreibung_EN, Me.tb_Beschreibung_DE, Me.tb_TKIsc, Me.tb_TKImpp, Me.tb_Pmpp, Me.tb_Isc, Me.tb_UmaxSystem, Me.tb_TKUmpp, Me.tb_TKUoc, Me.tb_EtaSTC, Me.tb_Preis, Me.tb_Uoc, Me.tb_Umpp, Me.comboAktuell, Me.comboModulRamen, Me.comboZellTechnologie, Me.comboZellMaterial, Me.upSuche, Me.tb_Dicke, Me.tb_Breite, Me.tb_Laenge, Me.tb_Gewicht, Me.txtVPMPP, Me.txtIMPP, Me.txtPMPP, Me.txtVOC, Me.txtBreite, Me.txtLaenge, Me.txtEtaStc, Me.tbdiIMPP, Me.tbdiUMPP, Me.es_Gr, Me.te_Gr, Me.PVmoduleLeerlaufspannungTextbox, Me.TextBoxTkImpp, Me.TextBoxImpp, Me.TextBoxIsc, Me.TextBoxPNenn, Me.TextBoxVmpp, Me.TextBoxTkIsc, Me.TextBoxTkVmpp, Me.TextBoxTkVoc, Me.TextBoxVoc, Me.TextBoxLaenge, Me.TextBoxBreite, Me.TextBoxGewicht, Me.TextBoxHoehe, Me.TextBoxWirkungsgrad, Me.TextBoxMaxSystemspannung, Me.Textbox_Uoc_stc, Me.TxtBoxUmpp, Me.txtIsc, Me.txtUmpp, Me.txtUoc, Me.buKopieren, Me.buNeuAnlegen, Me.buSpeichern, Me.SucheButton, Me.PVmoduleHinzufuegenButton, Me.PVmoduleKopierenButton, Me.lblBearbeiten, Me.labWarningNoName, Me.labWarningWerte, Me.labWarningZellen, Me.tbdiPMPP, Me.tbdiTempKoeffIMPP, Me.tbdiTempKoeffIsc, Me.tbdiIsc, Me.tbdiLaenge, Me.tbdiBreite, Me.tbdiETA, Me.PVmodulesollTextbox, Me.PVmoduleVormontiertTextbox, Me.ModuleMengeTextbox, Me.PVmoduleZellenTextbox, Me.PVmoduleSpannungTextbox, Me.TextBoxArtikelnummer, Me.TextBoxBezeichnungDeutsch, Me.TextBoxBezeichnungEnglisch, Me.TextBoxName, Me.TextBoxBezeichnung, Me.TextBox_TKIsc, Me.TextBox_TKImpp, Me.textBox_TK_UOC_stc, Me.textBox_TK_Umpp, Me.comboNumberCells, Me.ComboBoxZellenmaterial, Me.ComboBoxZellen, Me.ComboBox_Rahmentyp, Me.checkExcelDateien, Me.aufdachfaelig_Entscheidungsbox_Textbox, Me.PVmoduleKonfigurationTextbox, Me.PVmoduleIsTextbox, Me.PVmoduleWirkungsgradTextbox, Me.SollFluss, Me.dgvPVModule, Me.CtEUmpp, Me.CtETkUmpp, Me.CtEUoc, Me.CtETkUoc, Me.CtEImpp, Me.CtETkImpp, Me.CtEIsc, Me.CtETkIsc}
            Me.Controls.Add(ctrl)
        Next
        ' Zellenmaterial und Zelltechnologie der Maske (getBenutzerPVModul liest den gewählten Wert): ihre Werte, vorgewählt "unbekannt".
        Me.ComboBoxZellenmaterial.Items.AddRange([Enum].GetValues(GetType(Galnelio.Typ.Zellenmaterial)).Cast(Of Object)().ToArray())
        Me.ComboBoxZellenmaterial.SelectedIndex = 0
        Me.ComboBoxZellen.Items.AddRange([Enum].GetValues(GetType(Galnelio.Typ.Zellen)).Cast(Of Object)().ToArray())
        Me.ComboBoxZellen.SelectedIndex = 0
        ' Die Knöpfe und Listen von Import/Export, Kopie und Länderfreigabe rufen ihre Handler (FrmPVModule.2).
        AddHandler Me.buLaenderfreigabe.Click, AddressOf Me.buLaenderfreigabe_Click
        AddHandler Me.buEditNichtEigeneModul.Click, AddressOf Me.buEditNichtEigeneModul_Click
        AddHandler Me.buExport.Click, AddressOf Me.buExport_Click
        AddHandler Me.buImport.Click, AddressOf Me.buImport_Click
        AddHandler Me.lvListeImportExport.SelectedIndexChanged, AddressOf Me.lvListeImportExport_SelectedIndexChanged
        AddHandler Me.lvListeCopy.SelectedIndexChanged, AddressOf Me.lvListeCopy_SelectedIndexChanged
    End Sub

End Class
